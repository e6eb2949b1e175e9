' Stand-in for the vbActiveScript3 type library (the Active Scripting interfaces as seen from VB):
' only the interfaces, enums and structure that ProScript's clsActiveScriptSite implements and calls.
Namespace vbActiveScript3

    Public Enum SCRIPTSTATE
        SCRIPTSTATE_UNINITIALIZED = 0
        SCRIPTSTATE_STARTED = 1
        SCRIPTSTATE_CONNECTED = 2
        SCRIPTSTATE_DISCONNECTED = 3
        SCRIPTSTATE_CLOSED = 4
        SCRIPTSTATE_INITIALIZED = 5
    End Enum

    <Flags>
    Public Enum SCRIPTINFO
        SCRIPTINFO_IUNKNOWN = 1
        SCRIPTINFO_ITYPEINFO = 2
    End Enum

    <Flags>
    Public Enum SCRIPTTEXT
        SCRIPTTEXT_DEFAULT = 0
        SCRIPTTEXT_ISVISIBLE = 2
        SCRIPTTEXT_ISEXPRESSION = &H20
    End Enum

    ''' <summary>
    ''' Error details the engine fills in when ParseScriptText fails.
    ''' </summary>
    Public Structure EXCEPINFO
        Public bstrSource As String
        Public bstrDescription As String
        Public scode As Integer
    End Structure

    ''' <summary>
    ''' Marker for an automation object handed to the engine.
    ''' </summary>
    Public Interface IDispatch
    End Interface

    ''' <summary>
    ''' The host's side: the engine reports to it while it runs script text.
    ''' </summary>
    Public Interface IActiveScriptSite
        Function GetLCID() As Integer
        Sub GetItemInfo(ByVal pstrName As String, ByVal dwReturnMask As SCRIPTINFO, ByRef ppiunkItem As Integer, ByRef ppti As Integer)
        Function GetDocVersionString() As String
        Sub OnScriptTerminate(ByRef pvarResult As Object, ByRef pexcepinfo As EXCEPINFO)
        Sub OnStateChange(ByVal ssScriptState As SCRIPTSTATE)
        Sub OnScriptError(ByRef pscripterror As Integer)
        Sub OnEnterScript()
        Sub OnLeaveScript()
    End Interface

    Public Interface IActiveScriptSiteWindow
        Function GetWindow() As Integer
        Sub EnableModeless(ByVal fEnable As Integer)
    End Interface

    Public Interface IActiveScript
        Sub SetScriptSite(ByVal pass As IActiveScriptSite)
        Sub SetScriptState(ByVal ss As SCRIPTSTATE)
    End Interface

    Public Interface IActiveScriptParse
        Sub InitNew()
        ''' <summary>
        ''' Runs pstrCode; with SCRIPTTEXT_ISEXPRESSION it is evaluated and its value put in pvarResult.
        ''' </summary>
        Sub ParseScriptText(ByVal pstrCode As String, ByVal pstrItemName As String, ByVal punkContext As Object,
                            ByVal pstrDelimiter As String, ByVal dwSourceContextCookie As Integer,
                            ByVal ulStartingLineNumber As Integer, ByVal dwFlags As SCRIPTTEXT,
                            ByRef pvarResult As Object, ByRef pexcepinfo As EXCEPINFO)
    End Interface

End Namespace
