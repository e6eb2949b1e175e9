' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary, wshom.ocx), which can't be had here.
' WshShell gives the special folders and creates shortcuts; a shortcut is saved as a small INI-style text
' file holding its properties. "Programs" (the Start menu's programs folder) is ~/.local/share/applications.
Imports System.IO

Namespace IWshRuntimeLibrary
    Public Enum WshWindowStyle
        WshNormalFocus = 1
    End Enum

    Public Class WshShell
        Public ReadOnly Property SpecialFolders() As IWshCollection
            Get
                Return New IWshCollection
            End Get
        End Property

        ''' <summary>
        ''' The shortcut object for the .lnk file at pathLink; nothing is written until Save.
        ''' </summary>
        Public Function CreateShortcut(ByVal pathLink As String) As IWshShortcut
            Return New WshShortcut(pathLink)
        End Function
    End Class

    ''' <summary>
    ''' The special folders by name; a name without a folder here gives "", as in WSH.
    ''' </summary>
    Public Class IWshCollection
        Default Public ReadOnly Property Item(ByVal index As Object) As Object
            Get
                Select Case CStr(index)
                    Case "Programs"
                        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "applications")
                    Case Else
                        Return ""
                End Select
            End Get
        End Property
    End Class

    Public Interface IWshShortcut
        Property TargetPath() As String
        Property Arguments() As String
        Property WorkingDirectory() As String
        Property WindowStyle() As Integer
        Property IconLocation() As String
        Property Description() As String
        Sub Save()
    End Interface

    Public Class WshShortcut
        Implements IWshShortcut

        Private ReadOnly m_FullName As String

        Friend Sub New(ByVal pathLink As String)
            m_FullName = pathLink
        End Sub

        Public Property TargetPath() As String = "" Implements IWshShortcut.TargetPath
        Public Property Arguments() As String = "" Implements IWshShortcut.Arguments
        Public Property WorkingDirectory() As String = "" Implements IWshShortcut.WorkingDirectory
        Public Property WindowStyle() As Integer = WshWindowStyle.WshNormalFocus Implements IWshShortcut.WindowStyle
        Public Property IconLocation() As String = "" Implements IWshShortcut.IconLocation
        Public Property Description() As String = "" Implements IWshShortcut.Description

        ''' <summary>
        ''' Writes the shortcut file, replacing one already there. The folder must exist.
        ''' </summary>
        Public Sub Save() Implements IWshShortcut.Save
            File.WriteAllText(m_FullName, "[Shortcut]" & vbLf &
                "TargetPath=" & TargetPath & vbLf &
                "Arguments=" & Arguments & vbLf &
                "WorkingDirectory=" & WorkingDirectory & vbLf &
                "WindowStyle=" & WindowStyle & vbLf &
                "IconLocation=" & IconLocation & vbLf &
                "Description=" & Description & vbLf)
        End Sub
    End Class
End Namespace
