' Lets the user pick an existing file through an open-file dialog, returning its path or an empty
' string.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module modFiles

    Function GetOpenFile(ByVal prompt As String, ByVal defaultfile As String, ByVal defaultext As String, ByVal filters As String, ByVal startdir As String) As String
        Dim MyOpen As New OpenFileDialog
        Dim sReturn As String = ""

        ' Setup errors, such as a malformed filter, are skipped; the result stays empty unless OK
        ' is pressed on an existing file.
        On Error Resume Next
        MyOpen.Filter = filters
        MyOpen.FilterIndex = 1
        MyOpen.FileName = defaultfile
        MyOpen.DefaultExt = defaultext
        MyOpen.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        MyOpen.CheckFileExists = True
        If MyOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            sReturn = MyOpen.FileName
        End If

        GetOpenFile = sReturn
    End Function

End Module
