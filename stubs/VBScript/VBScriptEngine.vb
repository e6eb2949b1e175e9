' Stand-in for the Active Scripting VBScript engine (vbscript.dll, ProgId "VBScript") as
' clsActiveScriptSite drives it through vbActiveScript3, over this folder's VBScript interpreter.
Imports vbActiveScript3

Namespace VBScript

    ''' <summary>
    ''' Script text runs as soon as it is parsed, whatever the script state.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.ProgId("VBScript")>
    Public Class VBScriptEngine
        Implements IActiveScript, IActiveScriptParse

        Private ReadOnly Script As New Interpreter
        Private Site As IActiveScriptSite

        Public Sub SetScriptSite(pass As IActiveScriptSite) Implements IActiveScript.SetScriptSite
            Site = pass
        End Sub

        Public Sub SetScriptState(ss As SCRIPTSTATE) Implements IActiveScript.SetScriptState
            Site?.OnStateChange(ss)
        End Sub

        Public Sub InitNew() Implements IActiveScriptParse.InitNew
            SetScriptState(SCRIPTSTATE.SCRIPTSTATE_INITIALIZED)
        End Sub

        Public Sub ParseScriptText(pstrCode As String, pstrItemName As String, punkContext As Object,
                                   pstrDelimiter As String, dwSourceContextCookie As Integer,
                                   ulStartingLineNumber As Integer, dwFlags As SCRIPTTEXT,
                                   ByRef pvarResult As Object, ByRef pexcepinfo As EXCEPINFO) Implements IActiveScriptParse.ParseScriptText
            Site?.OnEnterScript()
            Try
                If (dwFlags And SCRIPTTEXT.SCRIPTTEXT_ISEXPRESSION) <> 0 Then
                    pvarResult = Script.Eval(pstrCode)
                Else
                    Script.Execute(pstrCode)
                End If
            Catch ex As Exception
                ' A failure here is only thrown with pexcepinfo filled in; it is never reported
                ' through Site.OnScriptError as the real engine does. scode is the .NET HResult,
                ' not a VBScript error number.
                pexcepinfo = New EXCEPINFO With {.bstrSource = "VBScript runtime error", .bstrDescription = ex.Message, .scode = ex.HResult}
                Throw
            Finally
                Site?.OnLeaveScript()
            End Try
        End Sub
    End Class

End Namespace
