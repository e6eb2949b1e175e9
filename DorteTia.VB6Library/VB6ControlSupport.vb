Imports System.Windows.Forms
Imports DorteTia.VB6Library.VBRUN

''' <summary>
''' What the VB6 forms and controls share: twips, tooltips, borders and scale sizes.
''' </summary>
Friend Module VB6ControlSupport

    ''' <summary>
    ''' Twips per pixel, 1440 / the screen's dots per inch: 15 at 96 dpi.
    ''' </summary>
    Friend ReadOnly TwipsPerPixel As Single = GetTwipsPerPixel()

    Private Function GetTwipsPerPixel() As Single
        Try
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return 1440.0! / g.DpiY
            End Using
        Catch ex As Exception
            Return 15
        End Try
    End Function

    Friend Function ToTwips(ByVal pixels As Integer) As Single
        Return pixels * TwipsPerPixel
    End Function

    Friend Function ToPixels(ByVal twips As Single) As Integer
        Return CInt(twips / TwipsPerPixel)
    End Function

    ''' <summary>
    ''' The control's tip in the ToolTip1 of the VB6Form it is on ("" when it is on none).
    ''' </summary>
    Friend Function GetTip(ByVal ctl As Control) As String
        Dim form As VB6Form = TryCast(ctl.FindForm(), VB6Form)
        Return If(form Is Nothing, "", form.ToolTip1.GetToolTip(ctl))
    End Function

    Friend Sub SetTip(ByVal ctl As Control, ByVal text As String)
        Dim form As VB6Form = TryCast(ctl.FindForm(), VB6Form)
        If form IsNot Nothing Then form.ToolTip1.SetToolTip(ctl, text)
    End Sub

    ''' <summary>
    ''' A VB6 single border is drawn sunken when the appearance is 3D.
    ''' </summary>
    Friend Function NetBorder(ByVal border As VB6BorderStyleConstants, ByVal look As VB6AppearanceConstants) As BorderStyle
        If border = VB6BorderStyleConstants.None Then Return BorderStyle.None
        Return If(look = VB6AppearanceConstants.ThreeD, BorderStyle.Fixed3D, BorderStyle.FixedSingle)
    End Function

    ''' <summary>
    ''' A scale size: the user's value in vbUser mode, else the pixel size in the mode's unit.
    ''' </summary>
    Friend Function ScaleSize(ByVal mode As ScaleModeConstants, ByVal userValue As Single, ByVal pixels As Integer) As Single
        Select Case mode
            Case ScaleModeConstants.vbUser
                Return userValue
            Case ScaleModeConstants.vbPixels
                Return pixels
            Case Else
                Return ToTwips(pixels)
        End Select
    End Function

End Module
