' The VB6 constants the designers and the programs name. The library's own enums keep the names
' the migrated designers use, so several names can share a value.

''' <summary>
''' 3D or flat look of a control; VB6None reads as flat.
''' </summary>
Public Enum VB6AppearanceConstants
    Flat = 0
    vb6Flat = 0
    VB6None = 0
    ThreeD = 1
End Enum

Public Enum VB6BorderStyleConstants
    None = 0
    VB6None = 0
    FixedSingle = 1
    vb6xFixedSingle = 1
End Enum

Public Enum VB6BackStyleConstants
    vb6Transparent = 0
    vb6Opaque = 1
End Enum

Namespace VBRUN

    ''' <summary>
    ''' A form's BorderStyle; FixedSingle is the same as vbFixedSingle.
    ''' </summary>
    Public Enum FormBorderStyleConstants
        vbBSNone = 0
        vbFixedSingle = 1
        FixedSingle = 1
        vbSizable = 2
        vbFixedDialog = 3
        vbFixedToolWindow = 4
        vbSizableToolWindow = 5
    End Enum

    Public Enum FormShowConstants
        Modeless = 0
        Modal = 1
    End Enum

    Public Enum CheckBoxConstants
        vbUnchecked = 0
        vbChecked = 1
    End Enum

    ''' <summary>
    ''' OLE colours (&amp;HBBGGRR), as Excel's Font.Color takes them.
    ''' </summary>
    Public Enum ColorConstants
        vbRed = &HFF
        vbGreen = &HFF00
    End Enum

    Public Enum DrawStyleConstants
        vbSolid = 0
        vbInvisible = 5
    End Enum

    ''' <summary>
    ''' vbCustom would show the control's MouseIcon; with none set the cursor stays as it is.
    ''' </summary>
    Public Enum MousePointerConstants
        vbDefault = 0
        vbCustom = 99
    End Enum

    Public Enum ScaleModeConstants
        vbUser = 0
        vbTwips = 1
        vbPixels = 3
    End Enum

    Public Enum StartUpPositionConstants
        vbStartUpManual = 0
        vbStartUpOwner = 1
        vbStartUpScreen = 2
        vbStartUpWindowsDefault = 3
    End Enum

End Namespace
