Imports System.Reflection

''' <summary>
''' The version, product and copyright of the program, read from its assembly's attributes.
''' </summary>
Public Module GetAssemblyInfo

    Public Structure AssemblyData
        Public Version As Version
        Public productAttr As AssemblyProductAttribute
        Public copyrtAttr As AssemblyCopyrightAttribute
    End Structure

    Public AppData As AssemblyData

    Public Sub GetData()
        Dim asm As Assembly = GetType(GetAssemblyInfo).Assembly
        AppData.Version = asm.GetName().Version
        AppData.productAttr = CType(Attribute.GetCustomAttribute(asm, GetType(AssemblyProductAttribute)), AssemblyProductAttribute)
        AppData.copyrtAttr = CType(Attribute.GetCustomAttribute(asm, GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)
    End Sub

End Module
