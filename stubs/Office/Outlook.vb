' Stand-in for Outlook's interop assembly (Microsoft.Office.Interop.Outlook), which can't be had here: a new
' mail item with recipients, subject and body, whose Display shows the draft in a plain window.
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlMailRecipientType
        olTo = 1
    End Enum

    <System.Runtime.InteropServices.ProgId("Outlook.Application")>
    Public Class Application
        ''' <summary>A new, empty item; only mail items are made here.</summary>
        Public Function CreateItem(ItemType As OlItemType) As Object
            If ItemType <> OlItemType.olMailItem Then Throw New ArgumentException("Only mail items can be created")
            Return New MailItem
        End Function
    End Class

    Public Class Recipient
        Public Property Address As String
        Public Property Type As Integer = OlMailRecipientType.olTo
    End Class

    Public Class Recipients
        Inherits List(Of Recipient)

        Public Overloads Function Add(Name As String) As Recipient
            Dim r As New Recipient With {.Address = Name}
            MyBase.Add(r)
            Return r
        End Function
    End Class

    Public Class MailItem
        Public ReadOnly Property Recipients As New Recipients
        Public Property Subject As String = ""
        Public Property Body As String = ""

        ''' <summary>Shows the draft (to, subject and body) in a window of its own; the user sends nothing from it.</summary>
        Public Sub Display(Optional Modal As Object = Nothing)
            Dim f As New Form With {.Text = Subject & " - Message", .Width = 520, .Height = 360}
            f.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical,
                .Text = "To: " & String.Join("; ", Recipients.Select(Function(r) r.Address)) & vbCrLf & "Subject: " & Subject & vbCrLf & vbCrLf & Body})
            If Modal IsNot Nothing AndAlso CBool(Modal) Then f.ShowDialog() Else f.Show()
        End Sub
    End Class
End Namespace
