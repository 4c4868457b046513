''' <summary>
''' Holds writable, assembly-wide drawing settings: the menu font, colors read from system colors
''' when the module initializes, and four icon color values. Any code in the assembly can reassign
''' them, and later readers see the change.
''' </summary>
Public Module IconMenuMain

    Friend Font As Font = SystemFonts.MenuFont
    ''' <summary>
    ''' Light and dark highlight both start as the system Highlight color, so they differ only after
    ''' one is reassigned.
    ''' </summary>
    Friend HighlightLightColor As Color = Color.FromKnownColor(KnownColor.Highlight)
    Friend HighlightDarkColor As Color = Color.FromKnownColor(KnownColor.Highlight)
    Friend HighlightBorderColor As Color = Color.FromKnownColor(KnownColor.ControlLight)
    Friend HighlightFontColor As Color = Color.FromKnownColor(KnownColor.HighlightText)
    Friend FontColor_Enabled As Color = Color.FromKnownColor(KnownColor.MenuText)
    Friend MenuIconColor As Color = Color.FromKnownColor(KnownColor.Menu)
    Friend FontColor_Disabled As Color = Color.FromKnownColor(KnownColor.GrayText)
    Friend MenuColor As Color = Color.FromKnownColor(KnownColor.Menu)
    Friend SepLeftColor As Color = Color.FromKnownColor(KnownColor.Window)
    Friend SepRightColor As Color = Color.FromKnownColor(KnownColor.Window)
    Friend MenuBorderColor As Color = Color.FromKnownColor(KnownColor.ControlDark)
    Friend MenuBottomColor As Color = Color.FromKnownColor(KnownColor.ControlDark)
    ''' <summary>
    ''' The four defaults fall from 1.0 through 0.8 and 0.8 to 0.0.
    ''' </summary>
    Friend IconColorStart As Single = 1.0F
    Friend IconColorPoint1 As Single = 0.8F
    Friend IconColorPoint2 As Single = 0.8F
    Friend IconColorEnd As Single = 0.0F

End Module
