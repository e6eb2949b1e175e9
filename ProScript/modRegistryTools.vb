Option Strict Off
Option Explicit On

''' <summary>
''' Machine settings that the installer keeps under HKEY_LOCAL_MACHINE\Software\NorteVan\ProScript.
''' </summary>
Module modRegistryTools

    Public Const cMachineKey As String = "HKEY_LOCAL_MACHINE\Software\NorteVan\ProScript"

    ''' <summary>
    ''' The value as text, or "" when it is not there.
    ''' </summary>
    Public Function ReadFromMachine(ByVal sName As String) As String
        Try
            Return CStr(My.Computer.Registry.GetValue(cMachineKey, sName, ""))
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The folder that holds the help files.
    ''' </summary>
    Public Function HelpFilePath() As String
        Return ReadFromMachine("HelpPath")
    End Function

End Module
