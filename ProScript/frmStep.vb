' Shows a small always-on-top window of step controls. Load clears the shared flags gStepRun,
' gStepStop and gStepNext. Each button sets at most one of them, then closes the window through
' cmdStep_Click, so the chosen flag stays set after the form is gone.
Option Strict Off
Option Explicit On

Imports ADODB
Imports DorteTia.VB6Library
Friend Class frmStep

  Dim iTop As Integer
  Dim iLeft As Integer

  Shared Sub New()
    VisualBasic6_Support.EnsureVB6LibraryInitialization()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    InitializeComponent()
    Me.ObjectIsInitializing = False
  End Sub

  Private Sub cmdStep_Click() Handles cmdStep.Click
    ' Hiding first and pumping pending messages lets the window disappear before it is unloaded.
    Me.Hide()
    VB6Methods.DoEvents6()
    VB6Methods.Unload6(Me)
  End Sub


  Private Sub Form_GotFocus() Handles Me.GotFocus
    position_button()
  End Sub


  Private Sub Form_Load() Handles Me.Load
    Me.Caption = LoadString(581)
    hlpProvider.HelpNamespace = HelpFilePath() & "\ProScript Help.chm"

    ToolTip1.SetToolTip(nPlay, LoadString(582))
    ToolTip1.SetToolTip(nStop, LoadString(583))
    ToolTip1.SetToolTip(nStep, LoadString(584))
    ToolTip1.SetToolTip(nNext, LoadString(631))

    nPlay.Image = nPlayE.Image
    nStop.Image = nStopE.Image
    nStep.Image = nStepE.Image
    nNext.Image = nNextE.Image

    ' Clearing all three stops an earlier choice from carrying over, so a plain Step click leaves
    ' every flag False.
    gStepStop = False
    gStepRun = False
    gStepNext = False
    MakeTopMost(Me.hWnd)

    position_button()

  End Sub

  Private Sub position_button()
  End Sub

  ''' <summary>
  ''' The pic* and n* handlers pair up with the same effect, so either set of controls gives the
  ''' same choice.
  ''' </summary>
  Private Sub picPlay_Click() Handles picPlay.Click
    gStepRun = True
    cmdStep_Click()
  End Sub

  Private Sub picStep_Click() Handles picStep.Click
    cmdStep_Click()
  End Sub

  Private Sub picStop_Click() Handles picStop.Click
    gStepStop = True
    cmdStep_Click()
  End Sub

  Private Sub cmdStepNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStepNext.Click
    gStepNext = True
    cmdStep_Click()
  End Sub

  Private Sub nPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nPlay.Click
    gStepRun = True
    cmdStep_Click()
  End Sub

  Private Sub nStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nStop.Click
    gStepStop = True
    cmdStep_Click()
  End Sub

  Private Sub nStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nStep.Click
    ' A plain step sets no flag.
    cmdStep_Click()
  End Sub

  Private Sub nNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nNext.Click
    gStepNext = True
    cmdStep_Click()
  End Sub
End Class
