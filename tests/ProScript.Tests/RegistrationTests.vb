''' <summary>The trial gate before Record and Play, and the registration dialog.</summary>
Public Class RegistrationTests

    ''' <summary>
    ''' Returns the text after "key=" on the first line that starts with it, or Nothing when no line
    ''' does. ReadAllLines throws if the INI file does not exist.
    ''' </summary>
    Private Shared Function Ini(ByVal desk As Desk, ByVal key As String) As String
        Dim line = IO.File.ReadAllLines(desk.IniFile).FirstOrDefault(Function(l) l.StartsWith(key & "="))
        Return If(line Is Nothing, Nothing, line.Substring(key.Length + 1))
    End Function

    ''' <summary>
    ''' Stops at the splash without pressing Continue, so each test can work with the trial gate
    ''' itself.
    ''' </summary>
    Private Shared Function Splash(ByVal desk As Desk) As Form
        desk.Click("Record")
        Return OpenForm("frmSplash")
    End Function

    <Fact>
    Public Sub FirstRunStartsTheTrialAndCancelReturns()
        Run(Sub()
                Dim desk = New Desk().Start()
                Dim form = Splash(desk)
                Assert.StartsWith("Welcome to ProScript.", Messages(0))
                ' The first trial day is stored as today's date serial, for example
                ' CInt(Today.ToOADate()), under IDT.
                Assert.Equal(CStr(CInt(Today.ToOADate())), Ini(desk, "IDT"))
                ' The caption contains two spaces before the day count, and the expected text
                ' keeps them.
                Assert.Contains("You have  30 days left", CStr(CObj(Field(form, "lblMessage")).Caption))
                CType(Field(form, "cmdCancel"), Button).PerformClick()
                Assert.Null(OpenForm("frmSplash"))
                Assert.Null(OpenForm("frmRecord"))
                ' After Cancel neither form stays open and Excel is interactive again.
                Assert.True(desk.Excel.Interactive)
            End Sub)
    End Sub

    ''' <summary>
    ''' Expired: a first day 31 days ago, one that is no day serial, one far in the future, and one
    ''' that can't be stored because a folder stands where the INI file goes.
    ''' </summary>
    <Fact>
    Public Sub AnExpiredTrialLeavesOnlyRegisterAndCancel()
        Run(Sub()
                ' Four cases: a first day 31 days back, a value that is no day serial, a day 100
                ' years ahead, and Nothing, which makes a folder take the INI file's place.
                For Each idt In {CStr(CInt(Today.AddDays(-31).ToOADate())), "99999999999", CStr(CInt(Today.AddYears(100).ToOADate())), Nothing}
                    Dim desk = New Desk()
                    If idt Is Nothing Then IO.Directory.CreateDirectory(desk.IniFile) Else desk.WriteIni("IDT=" & idt)
                    Dim form = Splash(desk.Start())
                    Assert.StartsWith("Your ProScript trial has expired.", CStr(CObj(Field(form, "lblMessage")).Caption))
                    Assert.False(CType(Field(form, "cmdContinue"), Button).Visible)
                    Assert.True(CType(Field(form, "cmdRegister"), Button).Visible)
                    CType(Field(form, "cmdCancel"), Button).PerformClick()
                Next
            End Sub)
    End Sub

    Private Shared Sub InRegister(ByVal action As Action(Of Form))
        ' Queues the action to run as soon as the register form is visible. It must be queued
        ' before the click that opens the form, because the action runs from its timer while that
        ' click is still in progress.
        Later(Sub() action(OpenForm("frmRegister")), Function() OpenForm("frmRegister") IsNot Nothing AndAlso OpenForm("frmRegister").Visible)
    End Sub

    Private Shared Sub EnterKey(ByVal form As Form, ByVal key As String)
        CType(Field(form, "txtLicKey"), TextBox).Text = key
        CType(Field(form, "cmdOK"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub ATrialKeyIsStored()
        Run(Sub()
                Dim desk = New Desk().Start()
                Dim form = Splash(desk)
                ' A trial key is accepted and stored, but the splash stays open and still shows
                ' the trial message.
                InRegister(Sub(reg) EnterKey(reg, "91-0001"))
                CType(Field(form, "cmdRegister"), Button).PerformClick()
                Assert.Equal("91-0001", Ini(desk, "License"))
                Assert.Contains(Messages, Function(m) m.StartsWith("This is a trial copy of ProScript. You have  30 days left"))
                Assert.NotNull(OpenForm("frmSplash"))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheLicenceServerAndStoreRefuseEverything()
        Run(Sub()
                Dim desk = New Desk().Start()
                Dim lic = IO.Path.Combine(desk.Folder, "ProScript.lic")
                ' The key in the licence file differs from the key typed below.
                IO.File.WriteAllText(lic, "12-3456-7890" & vbLf)
                Dim form = Splash(desk)
                InRegister(Sub(reg)
                               EnterKey(reg, "12-3456")
                               ' Message boxes are answered while the click runs, so the newest
                               ' text is already in Messages when PerformClick returns.
                               Assert.StartsWith("That license key is not valid. Please check it", Messages.Last())
                               Raise(CType(Field(reg, "lblActivate"), Control), "Click")
                               Assert.Equal("A valid license key must be entered before activating.", Messages.Last())
                               ' Store.Paid is set true and then false around the two link clicks;
                               ' in both cases the register form keeps its OK button.
                               Licensing.Store.Paid = True
                               Raise(CType(Field(reg, "lblLink"), Control), "Click")
                               Licensing.Store.Paid = False
                               Raise(CType(Field(reg, "lblLink"), Control), "Click")
                               Assert.True(CType(Field(reg, "cmdOK"), Button).Visible)
                               ' This step is queued while another step is running, so it runs
                               ' inside that step as the file dialog opened by cmdGetLicFile
                               ' waits. It types the licence path into the editable combo box and
                               ' presses Open.
                               Later(Sub()
                                         Dim dialog = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType().Name = "DialogForm")
                                         AllControls(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = lic
                                         AllControls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                     End Sub, Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = "DialogForm"))
                               CType(Field(reg, "cmdGetLicFile"), Button).PerformClick()
                               Assert.Equal("The license file does not hold a valid license key.", Messages.Last())
                               ' The chosen path is saved as SharedLicFile even though the key
                               ' inside the file is refused.
                               Assert.Equal(lic, Ini(desk, "SharedLicFile"))
                               CType(Field(reg, "cmdCancel"), Button).PerformClick()
                           End Sub)
                CType(Field(form, "cmdRegister"), Button).PerformClick()
                ' After everything is refused no License line exists, and Continue is still
                ' offered on the splash.
                Assert.Null(Ini(desk, "License"))
                Assert.True(CType(Field(form, "cmdContinue"), Button).Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheEmailRequestOpensAnOutlookDraft()
        Run(Sub()
                Dim desk = New Desk().Start()
                Dim form = Splash(desk)
                Dim draft As String = Nothing
                InRegister(Sub(reg)
                               CType(Field(reg, "cmdGetLic"), Button).PerformClick()
                               ' Takes the last open form as the mail draft that cmdGetLic opened.
                               Dim mail = Application.OpenForms.Cast(Of Form).Last()
                               ' The draft text is collected inside the step and checked only
                               ' after the Register click returns.
                               draft = String.Join(vbLf, AllControls(mail).Select(Function(c) c.Text))
                               mail.Close()
                               CType(Field(reg, "cmdCancel"), Button).PerformClick()
                           End Sub)
                CType(Field(form, "cmdRegister"), Button).PerformClick()
                Assert.Contains("ProScript License Request", draft)
                Assert.Contains("Version: ", draft)
            End Sub)
    End Sub

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Yields every control below parent depth-first, each control before its own children.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

End Class
