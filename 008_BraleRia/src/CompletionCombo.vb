''' <summary>
''' ComboBox whose items each carry an id beside their text. Typed text is completed to the first
''' item that starts with it; with ForceMatch, text that matches no item is put back on leaving.
''' </summary>
Public Class CompletionCombo
    Inherits ComboBox

    ''' <summary>
    ''' One entry: the text shown and the id that SelectedItemID reads and sets.
    ''' </summary>
    Public Class Item
        Public ReadOnly Text As String
        Public ReadOnly ID As Object

        Public Sub New(ByVal sText As String, ByVal oID As Object)
            Text = sText
            ID = oID
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' The combo's items, added with their ids.
    ''' </summary>
    Public Class ItemCollection
        Private ReadOnly m_Owner As CompletionCombo

        Friend Sub New(ByVal owner As CompletionCombo)
            m_Owner = owner
        End Sub

        Public Function Add(ByVal sText As String, ByVal oID As Object) As Integer
            Return m_Owner.BaseItems.Add(New Item(sText, oID))
        End Function

        Public Sub Clear()
            m_Owner.BaseItems.Clear()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_Owner.BaseItems.Count
            End Get
        End Property
    End Class

    Private ReadOnly m_Items As ItemCollection
    Private m_ForceMatch As Boolean = False

    Public Sub New()
        MyBase.New()
        m_Items = New ItemCollection(Me)
    End Sub

    Private ReadOnly Property BaseItems() As ComboBox.ObjectCollection
        Get
            Return MyBase.Items
        End Get
    End Property

    Public Shadows ReadOnly Property Items() As ItemCollection
        Get
            Return m_Items
        End Get
    End Property

    Public Property ForceMatch() As Boolean
        Get
            Return m_ForceMatch
        End Get
        Set(ByVal Value As Boolean)
            m_ForceMatch = Value
        End Set
    End Property

    ''' <summary>
    ''' The id of the selected item, or Nothing; setting an id that no item has clears the selection.
    ''' An enum value selects the item whose id has its number.
    ''' </summary>
    Public Property SelectedItemID() As Object
        Get
            Dim oItem As Item = TryCast(Me.SelectedItem, Item)
            If oItem Is Nothing Then Return Nothing
            Return oItem.ID
        End Get
        Set(ByVal Value As Object)
            For i As Integer = 0 To BaseItems.Count - 1
                Dim oID As Object = CType(BaseItems(i), Item).ID
                If Object.Equals(oID, Value) OrElse (TypeOf Value Is [Enum] AndAlso
                        Object.Equals(oID, Convert.ChangeType(Value, [Enum].GetUnderlyingType(Value.GetType())))) Then
                    Me.SelectedIndex = i
                    Return
                End If
            Next
            Me.SelectedIndex = -1
        End Set
    End Property

    ''' <summary>
    ''' The text of the selected item, or Nothing; setting selects the item with that text.
    ''' </summary>
    Public Property SelectedItemText() As String
        Get
            Dim oItem As Item = TryCast(Me.SelectedItem, Item)
            If oItem Is Nothing Then Return Nothing
            Return oItem.Text
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                Me.SelectedIndex = -1
            Else
                Me.SelectedIndex = Me.FindStringExact(Value)
            End If
        End Set
    End Property

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse Me.DropDownStyle = ComboBoxStyle.DropDownList Then Return
        ' Completes to the first item starting with what is typed, selecting the added part.
        Dim sTyped As String = Me.Text.Substring(0, Me.SelectionStart) & e.KeyChar
        Dim i As Integer = Me.FindString(sTyped)
        If i >= 0 Then
            Me.SelectedIndex = i
            Me.Select(sTyped.Length, Me.Text.Length - sTyped.Length)
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        If m_ForceMatch Then
            Dim i As Integer = Me.FindStringExact(Me.Text)
            If i < 0 Then
                Me.Text = If(Me.SelectedItemText, "")
            Else
                Me.SelectedIndex = i
            End If
        End If
        MyBase.OnLeave(e)
    End Sub

End Class
