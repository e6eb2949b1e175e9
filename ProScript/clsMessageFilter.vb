Imports System.Security.Permissions

<SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
Public Class clsMessageFilter
    Implements IMessageFilter

    ''' <summary>
    ''' Messages 0x201 to 0x203 are left button down, up and double-click. All other messages
    ''' pass through.
    ''' </summary>
    <SecurityPermission(SecurityAction.Demand)> _
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage

        ' Blocks all the messages relating to the left mouse button.

        If m.Msg >= &H201 And m.Msg <= &H203 Then
            ' Returning true stops the message from being processed.

            Return True
        Else
            Return False
        End If
    End Function
End Class
