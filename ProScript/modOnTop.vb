Option Strict Off
Option Explicit On

''' <summary>
''' Keeps a window above the others, or lets it go, given its handle.
''' </summary>
Module modOnTop

    Private Function FormOf(ByVal hWnd As Object) As Form
        ' The handle may be an IntPtr or anything CLng accepts; a handle this process's controls
        ' don't own gives Nothing, and the callers then do nothing.
        Dim ctl As Control = Control.FromHandle(If(TypeOf hWnd Is IntPtr, CType(hWnd, IntPtr), New IntPtr(CLng(hWnd))))
        ' FindForm lets a child control's handle stand for its form.
        Return If(ctl Is Nothing, Nothing, ctl.FindForm())
    End Function

    Public Sub MakeTopMost(ByVal hWnd As Object)
        Dim frm As Form = FormOf(hWnd)
        If frm IsNot Nothing Then frm.TopMost = True
    End Sub

    Public Sub MakeNormal(ByVal hWnd As Object)
        Dim frm As Form = FormOf(hWnd)
        If frm IsNot Nothing Then frm.TopMost = False
    End Sub

    Public Sub BringToTop(ByVal hWnd As Object)
        Dim frm As Form = FormOf(hWnd)
        If frm IsNot Nothing Then
            frm.BringToFront()
            ' Activate after BringToFront gives the form focus as well as raising it.
            frm.Activate()
        End If
    End Sub

End Module
