''' <summary>
''' The VB6 ScriptControl. Hands its settings and statements, late bound, to the script engine
''' that CreateObject("MSScriptControl.ScriptControl") makes on first use.
''' </summary>
<VB6Object("MSScriptControl.ScriptControl")> _
Public Class VB6ScriptControl
    Implements IDisposable

    Private m_Engine As Object

    Private ReadOnly Property Engine As Object
        Get
            If m_Engine Is Nothing Then m_Engine = CreateObject("MSScriptControl.ScriptControl")
            Return m_Engine
        End Get
    End Property

    Public Property Language As String
        Get
            Return Engine.Language
        End Get
        Set(value As String)
            Engine.Language = value
        End Set
    End Property

    Public Property AllowUI As Boolean
        Get
            Return Engine.AllowUI
        End Get
        Set(value As Boolean)
            Engine.AllowUI = value
        End Set
    End Property

    Public Property UseSafeSubset As Boolean
        Get
            Return Engine.UseSafeSubset
        End Get
        Set(value As Boolean)
            Engine.UseSafeSubset = value
        End Set
    End Property

    Public Sub ExecuteStatement(ByVal statement As String)
        Engine.ExecuteStatement(statement)
    End Sub

    ''' <summary>
    ''' Lets go of the engine (disposing it when it can be); the next use makes a new one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim disposable As IDisposable = TryCast(m_Engine, IDisposable)
        If disposable IsNot Nothing Then disposable.Dispose()
        m_Engine = Nothing
    End Sub

End Class
