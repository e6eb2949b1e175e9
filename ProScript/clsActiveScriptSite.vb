' Hosts a VBScript engine through the Active Script interfaces, with this object acting as the
' engine's site and window provider. The constructor creates the engine, registers the site and
' initializes parsing. After that, RunCode executes statements and Eval returns an expression's
' value. Errors the engine reports to the site are raised to listeners as the Error event.
Imports DorteTia.VB6Library

Friend Class clsActiveScriptSite
    Implements vbActiveScript3.IActiveScriptSite, vbActiveScript3.IActiveScriptSiteWindow

    ''' <summary>
    ''' Engine instance; IParse refers to the same COM object through its parsing interface.
    ''' </summary>
    Private IScript As vbActiveScript3.IActiveScript
    Private IParse As vbActiveScript3.IActiveScriptParse
    ''' <summary>
    ''' Named items that GetItemInfo looks up by the name the engine passes.
    ''' </summary>
    Private cObjects As New Collection

    'Events are maped manually to IActiveScriptSite
    'because of technical reasons
    Public Event [Error](ByRef pscripterror As Integer)

    ''' <summary>
    ''' IScript and IParse are both taken from the one created object, so parsing and state changes
    ''' act on the same engine.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        ' Create the script engine and query for the
        ' IActiveScriptParse interface
        Dim c = CreateObject("VBScript")
        IScript = c
        IScript.SetScriptSite(Me)
        IParse = IScript
        IParse.InitNew()
    End Sub

    Public Sub RunCode(ByRef sCode As String)
        On Error GoTo Failed
        Dim ExcpInfo As vbActiveScript3.EXCEPINFO
        ' Statements are parsed with default flags and no result is requested; any error jumps to
        ' Failed.
        IParse.ParseScriptText(sCode, CStr(VB6VariantMethods.Empty6), Nothing, CStr(VB6VariantMethods.Empty6), _
                               0, 0, vbActiveScript3.SCRIPTTEXT.SCRIPTTEXT_DEFAULT, VB6VariantMethods.Null6, ExcpInfo)
        Exit Sub
Failed:
        ' Callers get a plain Exception carrying only the error description; Err.Number is not
        ' kept.
        Throw New Exception(Err.Description)
    End Sub

    Public Function Eval(ByRef sExpression As String) As Object
        Dim ExcpInfo As vbActiveScript3.EXCEPINFO
        Dim vResult As Object = Nothing
        ' With ISEXPRESSION the engine writes the expression's value into vResult, so "1+2"
        ' returns 3; unlike RunCode, errors are not rewrapped here.
        IParse.ParseScriptText(sExpression, CStr(VB6VariantMethods.Empty6), Nothing, "", _
                        0, 0, vbActiveScript3.SCRIPTTEXT.SCRIPTTEXT_ISEXPRESSION Or _
                        vbActiveScript3.SCRIPTTEXT.SCRIPTTEXT_ISVISIBLE, vResult, ExcpInfo)
        Return vResult
    End Function

    Public Sub SetScriptState(ByRef scrState As vbActiveScript3.SCRIPTSTATE)
        ' The requested state is passed straight to the engine.
        IScript.SetScriptState(scrState)
    End Sub

    Public Sub AddObject(ByRef sName As String, ByRef obj As Object)
        'Do Nothing
    End Sub

    'IActiveScriptSite
    Private Sub GetItemInfo(ByVal pstrName As String, _
                            ByVal dwReturnMask As vbActiveScript3.SCRIPTINFO, _
                            ByRef ppiunkItem As Integer, _
                            ByRef ppti As Integer) Implements vbActiveScript3.IActiveScriptSite.GetItemInfo
        Dim lpDispatch As vbActiveScript3.IDispatch
        Dim tmpObj = Nothing
        On Error Resume Next
        ' Under On Error Resume Next a missing name sets Err.Number instead of throwing, and the
        ' next test uses that to separate found from not found.
        tmpObj = cObjects(pstrName)
        If Err.Number = 0 Then
            ' Only an IUnknown request casts the found item to IDispatch.
            If dwReturnMask = vbActiveScript3.SCRIPTINFO.SCRIPTINFO_IUNKNOWN Then
                lpDispatch = tmpObj
                'You can pass VB object
            Else
                'You can pass VB object
            End If
            'Free VB object
            tmpObj = Nothing
        Else
        End If
    End Sub

    Private Function IActiveScriptSite_GetLCID() As Integer Implements vbActiveScript3.IActiveScriptSite.GetLCID
        Return &H80004001
    End Function

    Private Function IActiveScriptSite_GetDocVersionString() As String Implements vbActiveScript3.IActiveScriptSite.GetDocVersionString
        Return "1.0"
    End Function

    Private Sub IActiveScriptSite_OnEnterScript() Implements vbActiveScript3.IActiveScriptSite.OnEnterScript

    End Sub

    Private Sub IActiveScriptSite_OnLeaveScript() Implements vbActiveScript3.IActiveScriptSite.OnLeaveScript

    End Sub

    Private Sub IActiveScriptSite_OnScriptError(ByRef pscripterror As Integer) Implements vbActiveScript3.IActiveScriptSite.OnScriptError
        ' The engine's error value is forwarded unchanged to Error handlers.
        RaiseEvent [Error](pscripterror)
    End Sub

    Private Sub IActiveScriptSite_OnScriptTerminate(ByRef pvarResult As Object, ByRef pexcepinfo As vbActiveScript3.EXCEPINFO) Implements vbActiveScript3.IActiveScriptSite.OnScriptTerminate

    End Sub

    Private Sub IActiveScriptSite_OnStateChange(ByVal ssScriptState As vbActiveScript3.SCRIPTSTATE) Implements vbActiveScript3.IActiveScriptSite.OnStateChange

    End Sub

    'IActiveScriptSiteWindow
    Private Sub EnableModeless(ByVal fEnable As Integer) Implements vbActiveScript3.IActiveScriptSiteWindow.EnableModeless

    End Sub

    Private Function GetWindow() As Integer Implements vbActiveScript3.IActiveScriptSiteWindow.GetWindow
        ' Returning 0 supplies no parent window handle to the engine.
        Return 0
    End Function

    Public Sub New()
        ' Engine setup runs inside the constructor, so every new instance is ready for RunCode and
        ' Eval.
        Class_Initialize_VB6()
    End Sub

End Class
