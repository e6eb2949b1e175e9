Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports Microsoft.Win32

''' <summary>Start-up, Expert, COM registration and the debug log.</summary>
Public Class AddinTests

    ''' <summary>
    ''' Machine-wide registry key that holds the AllowExpert value; it lives in the local-machine
    ''' hive, so the Expert button depends on a machine setting and not on the user's INI.
    ''' </summary>
    Private Const MachineKey As String = "HKEY_LOCAL_MACHINE\Software\NorteVan\ProScript"

    ''' <summary>
    ''' Sets AllowExpert only while body runs. The Finally deletes the value even when an assertion
    ''' in body throws, so later tests start without it, and passing False to DeleteValue means no
    ''' error if the value is already gone.
    ''' </summary>
    Private Shared Sub WithExpert(ByVal allow As String, ByVal body As Action)
        Registry.SetValue(MachineKey, "AllowExpert", allow)
        Try
            body()
        Finally
            ' The key can be opened for writing here because the SetValue call above created it.
            Registry.LocalMachine.OpenSubKey("Software\NorteVan\ProScript", True).DeleteValue("AllowExpert", False)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the visible buttons as "Caption/tip", joined by commas in the order ExcelHost returns
    ''' them. Ribbon buttons give their ScreenTip and command bar buttons their TooltipText, so one
    ''' caption can appear once per kind of button.
    ''' </summary>
    Private Shared Function Shown(ByVal desk As Desk) As String
        Return String.Join(",", ExcelHost.Host.Buttons(desk.Addin).Where(Function(b) b.Visible).Select(Function(b) b.Caption & "/" & If(TypeOf b Is ADXRibbonButton, CType(b, ADXRibbonButton).ScreenTip, CType(b, ADXCommandBarButton).TooltipText)))
    End Function

    <Fact>
    Public Sub StartupCaptionsComeFromTheStringTableAndExpertNeedsTheMachineSetting()
        Run(Sub()
                Const Plain = "Record/Record your work in SAP into this workbook,Wizard/Link data columns to status bar message values,Play/Play the recorded script once for each data row,Results/ProScript Results Summary"
                ' With AllowExpert "0" the four captions come back twice, once from each button
                ' kind, and no Expert entry appears, so the whole string must match exactly.
                WithExpert("0", Sub() Assert.Equal(Plain & "," & Plain, Shown(New Desk().Start())))
                WithExpert("1", Sub() Assert.Contains("Expert/Show or hide", Shown(New Desk().Start())))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExpertShowsAndHidesTheHelperSheets()
        Run(Sub()
                WithExpert("1", Sub()
                                    Dim desk = New Desk().Start()
                                    ' The first click comes before any recording, so the workbook
                                    ' holds no script and the add-in should only report that.
                                    desk.Click("Expert")
                                    Assert.Contains(Messages, Function(m) m.Contains("no ProScript script"))
                                    RecordTests.RecordOrder(desk)
                                    ' Once an order is recorded the helper sheets exist, and
                                    ' Expert toggles them: the first click shows them, the next
                                    ' click sets them back to hidden.
                                    desk.Click("Expert")
                                    Assert.Equal(Excel.XlSheetVisibility.xlSheetVisible, desk.Sheet("ProScript SCRIPT").Visible)
                                    Assert.Equal(Excel.XlSheetVisibility.xlSheetVisible, desk.Sheet("ProScript USAGE").Visible)
                                    desk.Click("Expert")
                                    Assert.Equal(Excel.XlSheetVisibility.xlSheetHidden, desk.Sheet("ProScript SCRIPT").Visible)
                                    Assert.Equal(Excel.XlSheetVisibility.xlSheetHidden, desk.Sheet("ProScript USAGE").Visible)
                                End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub ComRegistrationDecidesWhatExcelLoads()
        Run(Sub()
                Dim dll = GetType(ProScript.AddinProScript).Assembly.Location
                Dim desk = New Desk()
                ' Registers the way the installer does. Afterwards the per-user add-ins key must
                ' carry the friendly name, and Start must load exactly one module, because Single
                ' throws on none or on several.
                ExcelHost.Host.Main({"/register", dll})
                Assert.Equal("ProScriptAddIn", Registry.CurrentUser.OpenSubKey(ExcelHost.Host.AddinsKey & "\ProScript.AutomationAddIn").GetValue("FriendlyName"))
                Assert.IsType(Of ProScript.AddinProScript)(ExcelHost.Host.Start(desk.Book).Single())
                ' After unregistering, starting the same book loads no add-in at all.
                ExcelHost.Host.Main({"/unregister", dll})
                Assert.Empty(ExcelHost.Host.Start(desk.Book))
            End Sub)
    End Sub

    <Fact>
    Public Sub DebugLogIsWrittenOnlyWhenLoggingIsOn()
        Run(Sub()
                Dim desk = New Desk()
                ' Each Desk points XDG_DESKTOP_DIR at its own Desktop folder, so the log path has
                ' to be rebuilt for every new desk.
                Dim log = IO.Path.Combine(desk.Folder, "Desktop", "proscript_log.txt")
                desk.Start()
                RecordTests.OpenRecorder(desk, "Record")
                ' The INI has no Logging line yet, so opening the recorder must not create the log
                ' file.
                Assert.False(IO.File.Exists(log))
                ' Closes the first recorder so the second desk starts without a leftover form.
                OpenForm("frmRecord").Close()
                desk = New Desk()
                log = IO.Path.Combine(desk.Folder, "Desktop", "proscript_log.txt")
                ' Logging=1 in the user's INI switches logging on before Start reads the settings.
                desk.WriteIni("Logging=1")
                desk.Start()
                RecordTests.OpenRecorder(desk, "Record")
                Assert.Matches("Log Entry : .+\r?\n  :Form opened", IO.File.ReadAllText(log))
            End Sub)
    End Sub

End Class
