' Stand-in for the Microsoft Script Control (msscript.ocx, ProgId "MSScriptControl.ScriptControl"),
' running its statements through this folder's VBScript interpreter.
Imports System.Runtime.InteropServices

Namespace MSScriptControl

    <ComVisible(True), ProgId("MSScriptControl.ScriptControl")>
    Public Class ScriptControl
        Private Script As New VBScript.Interpreter
        Private sLanguage As String = ""

        ''' <summary>
        ''' Only "VBScript" is known.
        ''' </summary>
        Public Property Language As String
            Get
                Return sLanguage
            End Get
            Set(value As String)
                If Not String.Equals(value, "VBScript", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Unknown scripting language: " & value)
                sLanguage = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as set; the stand-in's script has no dialogs.
        ''' </summary>
        Public Property AllowUI As Boolean = True
        ''' <summary>
        ''' Kept as set; the stand-in's script can always create objects.
        ''' </summary>
        Public Property UseSafeSubset As Boolean

        Public Sub ExecuteStatement(Statement As String)
            Script.Execute(Statement)
        End Sub
    End Class

End Namespace
