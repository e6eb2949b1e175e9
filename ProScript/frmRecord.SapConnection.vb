' Connects the recorder form to the SAP GUI scripting engine, lists the open sessions in cmbSess,
' and drives recording and playback. InitialiseSAP and InitialiseSessions fill SapGuiAuto and
' SapApplication for recording, while the NoEvents pair fill gApplication for running. Both
' listings build gSessArray so that slot ListIndex + 1 holds the id for the combo entry at
' ListIndex. SessionStillValid turns that id back into a live session (SapSession when recording,
' gSession otherwise), which cmdRecord_Click and Do_run need before they bring the SAP window
' forward. Failure paths drop the COM references and force garbage collection so the SAP objects
' are released.
Option Strict Off
Option Explicit On
Imports DorteTia.VB6Library
Partial Friend Class frmRecord
	Inherits DorteTia.VB6Library.VB6Form
	
	''' <summary>
	''' Tries the SAPGUI running object up to nine times, then SAPGUISERVER up to nine times, and
	''' takes the scripting engine from whichever answered. A SapGuiAuto that is already set skips
	''' the lookup. Returns True only when SapApplication is set; every failure shows a message and
	''' ends in the cleanup at myError3.
	''' </summary>
	Private Function InitialiseSAP() As Boolean
		
		Dim i As Short
		
		i = 1
		
		' Resets the session map so ids from an earlier listing cannot line up with new combo
		' entries.
		ReDim gSessArray(0)
		InitialiseSAP = False
		
		While i < 10 And SapGuiAuto Is Nothing
			
			i = i + 1
			
			' GetObject raises when the object is not running; Resume Next leaves SapGuiAuto as
			' Nothing so the loop tries again, and GoTo 0 restores normal error handling after
			' each try.
			On Error Resume Next
			
			SapGuiAuto = GetObject("SAPGUI")
			
			On Error GoTo 0
		End While
		
		If SapGuiAuto Is Nothing Then
			i = 1
			
			While i < 10 And SapGuiAuto Is Nothing
				
				i = i + 1
				
				On Error Resume Next
				SapGuiAuto = GetObject("SAPGUISERVER")
				
				On Error GoTo 0
			End While
			
			If SapGuiAuto Is Nothing Then
				UniMsg(LoadString(547) & vbNewLine & LoadString(548), MsgBoxStyle.OkOnly, cProduct, "", 0)
				GoTo myError3
			End If
			
			SapApplication = SapGuiAuto.GetScriptingEngine
		Else
			
			SapApplication = SapGuiAuto.GetScriptingEngine
		End If
		
		
		If SapApplication Is Nothing Then
			UniMsg(LoadString(549) & vbNewLine & LoadString(550), MsgBoxStyle.OkOnly, cProduct, "", 0)
		Else
			InitialiseSAP = True
			Exit Function
		End If
		
' Releases the session, then the engine, then the GUI object, letting messages and finalizers run
' between each step. Errors are ignored so that a partly built state can still be cleared.
myError3: 
		On Error Resume Next
		
		SapSession = Nothing
		DoEvents6()
		GC.Collect()
		GC.WaitForPendingFinalizers()
		DoEvents6()
		SapApplication = Nothing
		DoEvents6()
		GC.Collect()
		GC.WaitForPendingFinalizers()
		DoEvents6()
		SapGuiAuto = Nothing
		DoEvents6()
		GC.Collect()
		GC.WaitForPendingFinalizers()
		DoEvents6()
	End Function
	
	''' <summary>
	''' Walks every connection under SapApplication. Each session of an enabled connection adds
	''' "system (session number) (client)" to cmbSess and its id to gSessArray. A connection
	''' disabled by the server adds its description and the id "0". Example: one connection with two
	''' sessions gives gSessArray = {unused, id1, id2}, so combo item 1 maps to slot 2.
	''' </summary>
	Private Function InitialiseSessions() As Boolean
		
		Dim gConnection As SAPFEWSELib.GuiConnection
		Dim sString As String
		Dim i As Short
		Dim gSession As SAPFEWSELib.GuiSession
		
		sString = ""
		ReDim gSessArray(0)
		InitialiseSessions = False
		
		On Error GoTo myError
		
		i = 1
		sString = ""
		
		For	Each gConnection In SapApplication.Children ' the open connections
			
			If Not gConnection.DisabledByServer Then
				
				
				For	Each gSession In gConnection.Children  ' the sessions under the connection
					
					sString = gSession.Info.SystemName & " (" & gSession.Info.SessionNumber & ") (" & gSession.Info.Client & ")"
					ReDim Preserve gSessArray(UBound6(gSessArray) + 1)
					gSessArray(i) = gSession.Id
					cmbSess.AddItem(sString)
					i = i + 1
				Next gSession
				
			Else
				
				ReDim Preserve gSessArray(UBound6(gSessArray) + 1)
				gSessArray(i) = "0"
				cmbSess.AddItem(gConnection.Description)
				i = i + 1
				
			End If
			
		Next gConnection
		
		' i runs one past the last entry, so after this step it holds the entry count; zero means
		' no connection is open and is treated as a failure.
		i = i - 1
		
		If i = 0 Then GoTo myError
		
		gSession = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		gConnection = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		InitialiseSessions = True
		
		Exit Function
		
' Drops every SAP reference, so the next InitialiseSAP starts again from a fresh GetObject.
myError: 
		UniMsg(LoadString(554) & vbNewLine & LoadString(555), MsgBoxStyle.OkOnly, cProduct, "", 0)
		On Error Resume Next
		
		gConnection = Nothing
		gSession = Nothing
		SapSession = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		SapApplication = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		SapGuiAuto = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		
	End Function
	
	''' <summary>
	''' Builds the same listing as InitialiseSessions, but reads from gApplication, the engine used
	''' for playback.
	''' </summary>
	Private Function InitialiseSessionsNoEvents() As Boolean
		
		Dim gConnection As SAPFEWSELib.GuiConnection
		Dim sString As String
		Dim i As Short
		Dim gSess As SAPFEWSELib.GuiSession
		
		
		sString = ""
		InitialiseSessionsNoEvents = False
		ReDim gSessArray(0)
		
		
		On Error GoTo myError
		i = 1
		sString = ""
		
		For	Each gConnection In gApplication.Children ' the open connections
			
			If Not gConnection.DisabledByServer Then
				
				For	Each gSess In gConnection.Children  ' the sessions under the connection
					
					sString = gSess.Info.SystemName & " (" & gSess.Info.SessionNumber & ") (" & gSess.Info.Client & ")"
					ReDim Preserve gSessArray(UBound6(gSessArray) + 1)
					gSessArray(i) = gSess.Id
					cmbSess.AddItem(sString)
					i = i + 1
				Next gSess
				
			Else
				ReDim Preserve gSessArray(UBound6(gSessArray) + 1)
				gSessArray(i) = "0"
				cmbSess.AddItem(gConnection.Description)
				i = i + 1
			End If
			
		Next gConnection
		
		i = i - 1
		
		If i = 0 Then
			GoTo myError
		End If
		
		gSess = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		gConnection = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		
		InitialiseSessionsNoEvents = True
		
		Exit Function
		
myError: 
		
		UniMsg(LoadString(554) & vbNewLine & LoadString(555), MsgBoxStyle.OkOnly, cProduct, "", 0)
		On Error Resume Next
		
		gSess = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		gConnection = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		gSession = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		gApplication = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		SapGuiAuto = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
	End Function
	
	''' <summary>
	''' Playback counterpart of InitialiseSAP that stores the engine in gApplication and uses the
	''' same two nine-try lookups. In the SAPGUISERVER branch it returns whether an engine came
	''' back, and falls through to the cleanup when none did.
	''' </summary>
	Private Function InitialiseSAPNoEvents() As Boolean
		
		Dim i As Short
		InitialiseSAPNoEvents = False
		i = 1
		
		ReDim gSessArray(0)
		
		While i < 10 And SapGuiAuto Is Nothing
			
			i = i + 1
			
			On Error Resume Next
			
			SapGuiAuto = GetObject("SAPGUI")
			
			On Error GoTo 0
		End While
		
		If SapGuiAuto Is Nothing Then
			i = 1
			
			While i < 10 And SapGuiAuto Is Nothing
				
				i = i + 1
				
				On Error Resume Next
				SapGuiAuto = GetObject("SAPGUISERVER")
				
				On Error GoTo 0
			End While
			
			If SapGuiAuto Is Nothing Then
				UniMsg(LoadString(547) & vbNewLine & LoadString(548), MsgBoxStyle.OkOnly, cProduct, "", 0)
			Else
				gApplication = SapGuiAuto.GetScriptingEngine
				InitialiseSAPNoEvents = Not gApplication Is Nothing
				If InitialiseSAPNoEvents Then Exit Function
			End If
			
		Else
			
			gApplication = SapGuiAuto.GetScriptingEngine
			
			If gApplication Is Nothing Then
				UniMsg(LoadString(549) & vbNewLine & LoadString(550), MsgBoxStyle.OkOnly, cProduct, "", 0)
			Else
				InitialiseSAPNoEvents = True
				Exit Function
			End If
		End If
		
		On Error Resume Next
		
		gSession = Nothing
		DoEvents6()
		GC.Collect()
		GC.WaitForPendingFinalizers()
		DoEvents6()
		gApplication = Nothing
		DoEvents6()
		GC.Collect()
		GC.WaitForPendingFinalizers()
		DoEvents6()
		SapGuiAuto = Nothing
		DoEvents6()
		GC.Collect()
		GC.WaitForPendingFinalizers()
		DoEvents6()
	End Function
	
	
	''' <summary>
	''' Clears the parse buffers and runs ParseScript. It then writes sParams as a bold, underlined
	''' header row with the matching sValues beneath, on a new Excel sheet, for indexes 0 to
	''' UBound6(sParams) - 1.
	''' </summary>
	Private Sub testparse()
		
		On Error Resume Next
		
		ReDim sRecording(0)
		ReDim sParams(0)
		ReDim sValues(0)
		
		ParseScript()
		
		With CType(Excel_Global_DefInstance.Worksheets.Add(), Microsoft.Office.Interop.Excel.Worksheet)
			.Activate()
			
			Dim i As Short
			For i = 0 To UBound6(sParams) - 1
				
				.Cells(1, i + 1).Value = sParams(i)
				.Cells(2, i + 1).Value = sValues(i)
				
			Next 
			
			.Rows("1:1").Select()
			Excel_Global_DefInstance.Selection.Font.Bold = True
			Excel_Global_DefInstance.Selection.Font.Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleSingle
			.Cells.Select()
			.Cells.EntireColumn.AutoFit()
			.Cells(2, 1).Select()
		End With
	End Sub
	
	Private Sub ShowScript()
		gWorkBook.Worksheets("ProScript USAGE").UnProtect("ertlmyrtl")
		gWorkBook.Worksheets("ProScript USAGE").Visible = True
		gWorkBook.Worksheets("ProScript SCRIPT").UnProtect("ertlmyrtl")
		gWorkBook.Worksheets("ProScript SCRIPT").Visible = True
	End Sub
	
	''' <summary>
	''' With a session chosen in cmbSess it records on that session. Without one, it opens a new
	''' connection to the system in cmbSys and writes a DO_LOGON script line for it. It then swaps
	''' the button states and spins on DoEvents6 until bStillRecording is cleared elsewhere, so this
	''' handler stays active for the whole recording.
	''' </summary>
	Private Sub cmdRecord_Click() Handles cmdRecord.Click
		
		On Error Resume Next
		
		' When the sheets cannot be prepared and gNoRecord is set, the record controls are put
		' back to their idle state before leaving.
		If Not QC_init_sheets Then
			
			If gNoRecord Then ' dont' jump out becausee the sheet is full
				
				cmdRecord.Enabled = True
				picRec.Enabled = True
				picRec.Picture = picRecE.Picture
				
				cmbSess.Enabled = True
				cmdStop.Enabled = False
				picStop.Enabled = False
				picStop.Picture = picStopD.Picture
			End If
			Exit Sub
		End If
		
		Dim gConnection As SAPFEWSELib.GuiConnection
		Dim sString As String = ""
		Dim hWnd As Integer
		
		If cmbSess.Text <> "" Then
			
			my_debug("cmdRecord CP1")
			
			If Not SessionStillValid Then
				my_debug("cmdRecord CP2")
				Exit Sub
			End If
			my_debug("cmdRecord CP3")
			' Restores the window before taking its handle, so that BringToTop raises a visible
			' window.
			SapSession.ActiveWindow.Restore()
			hWnd = SapSession.ActiveWindow.Handle
			BringToTop(hWnd)
			my_debug("cmdRecord CP4")
			
		Else
			my_debug("cmdRecord CP5")
			If cmbSys.Text = "" Then
				UniMsg(LoadString(610), MsgBoxStyle.OkOnly, cProduct, "", 0) ' you must choose a system
				Exit Sub
			End If
			
			my_debug("cmdRecord CP6")
			
			If InitialiseSAP Then ' gets the SapApplication oject variable
				
				On Error GoTo myError
				
				my_debug("cmdRecord CP7")
				gConnection = SapApplication.OpenConnection(cmbSys.Text, True)
				' The first session of the freshly opened connection becomes the recording target.
				SapSession = gConnection.Children.Item(0)
				sString = "DO_LOGON = " & Chr(34) & cmbSys.Text & Chr(34)
				'script macro text
				Script_AddLine(sString)
				
				' Writes text into column 3 of row gScriptRow - 1 on the script sheet.
				gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow - 1, 3).Value = LoadString(614)
				
			Else
				my_debug("cmdRecord CP8")
				Exit Sub
			End If
		End If
		
		my_debug("cmdRecord CP9")
		cmdRecord.Enabled = False
		picRec.Enabled = False
		picRec.Picture = picRecD.Picture
		cmbSess.Enabled = False
		cmbSys.Enabled = False
		cmdStop.Enabled = True
		picStop.Enabled = True
		picStop.Picture = picStopE.Picture
		
		ClearMsg()
		my_debug("cmdRecord CP10")
		StartRecording()
		my_debug("cmdRecord CP11")
		
		bStillRecording = True
		
		' Busy loop that keeps the form responsive while recording runs; it ends only when
		' bStillRecording becomes False.
		While bStillRecording
			DoEvents6()
		End While
		
		picGrab.Picture = picGrabE.Picture
		picGrab.Enabled = True
		
		gConnection = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		
		Exit Sub
		
myError: 
		UniMsg(LoadString(609), MsgBoxStyle.OkOnly, cProduct, "", 0) ' can't connect to SAP
		
	End Sub
	
	''' <summary>
	''' Looks up the id stored for the selected combo entry and resolves it through the engine that
	''' matches gMode. Returns False with a message when nothing is selected or the lookup leaves
	''' the session as Nothing, for example after that session was closed.
	''' </summary>
	Private Function SessionStillValid() As Boolean
		
		Dim sString As String = ""
		SessionStillValid = False
		
		my_debug("SSV 1")
		
		If gMode = eActions.Recording Then
			my_debug("SSV recording")
			If Trim(cmbSess.Text) = "" Then
				UniMsg(LoadString(557) & vbNewLine & LoadString(558), MsgBoxStyle.OkOnly, cProduct, "", 0) ' you must choose an open session
			Else
				
				On Error Resume Next
				sString = gSessArray(cmbSess.ListIndex + 1)
				
				' Cleared first, so a FindById that raises under Resume Next leaves Nothing rather
				' than the previous session.
				SapSession = Nothing
				SapSession = SapApplication.FindById(sString)
				On Error GoTo 0
				If SapSession Is Nothing Then
					
					UniMsg(LoadString(559), MsgBoxStyle.OkOnly, cProduct, "", 0)
					' 559 / Selected session no longer exists; close Recorder and try again.
				Else
					my_debug("SSV 2")
					SessionStillValid = True
				End If
			End If
		Else
			my_debug("SSV running")
			If Trim(cmbSess.Text) = "" Then
				UniMsg(LoadString(557) & vbNewLine & LoadString(558), MsgBoxStyle.OkOnly, cProduct, "", 0) ' you must choose an open session
			Else
				
				On Error Resume Next
				sString = gSessArray(cmbSess.ListIndex + 1)
				
				gSession = Nothing
				gSession = gApplication.FindById(sString)
				On Error GoTo 0
				If gSession Is Nothing Then
					
					UniMsg(LoadString(559), MsgBoxStyle.OkOnly, cProduct, "", 0)
					' 559 / Selected session no longer exists; close Recorder and try again.
				Else
					my_debug("SSV 3")
					SessionStillValid = True
				End If
				
			End If
		End If
	End Function
	
	''' <summary>
	''' A script whose first cell starts with DO_LOGON connects afresh through
	''' InitialiseSAPNoEvents. Any other script needs the selected session to still exist and brings
	''' its window forward. After disabling the run controls it calls QC_Run_Recording from
	''' DataStartRow. Each time that call raises, the run resumes from the next row.
	''' </summary>
	Private Function Do_run(ByRef lStartFromRow As Integer, ByRef iMaxParam As Short) As Boolean
		
		On Error Resume Next
		
		Dim sString As String
		sString = Trim(gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value)
		
		Do_run = False
		
		If Strings.Left(Trim(sString), 8) <> "DO_LOGON" Then
			If Not SessionStillValid Then
				Colour_Comments()
				Exit Function
			End If
			my_debug("DR 1")
			gSession.ActiveWindow.Restore() ' in case the user has minimised it
			my_debug("DR 2")
			Dim hWnd As Integer
			hWnd = gSession.ActiveWindow.Handle
			BringToTop(hWnd)
			my_debug("DR 3")
		Else
			If Not InitialiseSAPNoEvents Then Exit Function
		End If
		
		cmdRun.Enabled = False
		picPlay.Enabled = False
		picPlay.Picture = picPlayD.Picture
		cmbSess.Enabled = False
		cmbSys.Enabled = False
		chkAutoGrab.Enabled = False
		spinSecs.Enabled = False
		lblSecs.Enabled = False
		chkAutoGrab.Enabled = False
		chkStep.Enabled = False
		
		' Playback reads the auto-grab setting through gSleepEnabled, captured once here before
		' the run starts.
		gSleepEnabled = chkAutoGrab.Checked
		
		
		ClearMsg()
		
		lStartFromRow = DataStartRow
		
myRetry: 
		While True
			
			On Error GoTo myError
			
			my_debug("DR 4")
			
			QC_Run_Recording(lStartFromRow, iMaxParam)
			
			Colour_Comments()
			Do_run = True
			Exit Function
			
myError: 
			my_debug("DR 5")
			
			Dim sStatus As String
			sStatus = ""
			
			' Skips past the failing row. Example: if the failed call left lStartFromRow at 7, it
			' becomes 8, the status text goes into row 7, and the retry starts at row 8.
			lStartFromRow = lStartFromRow + 1
			
			my_debug("DR 6 Catch: " & Err.Description)
			Err.Clear()
			
			' An error while reading the status bar or writing the cells jumps back to myRetry,
			' which reruns from the advanced row with no status written.
			On Error GoTo myRetry
			
			sStatus = ""
			' Takes the SAP status bar text of the main window as the reason the row failed.
			sStatus = gSession.FindById("wnd[0]/sbar").Text
			
			gWorkBook.Worksheets("ProScript DATA").Cells(lStartFromRow - 1, NextStatusCol(iMaxParam)).Value = sStatus
			gWorkBook.Worksheets("ProScript DATA").Cells(lStartFromRow - 1, NextStatusCol(iMaxParam)).Font.Color = VBRUN.ColorConstants.vbRed
			gWorkBook.Worksheets("ProScript DATA").Cells(lStartFromRow - 1, NextStatusCol(iMaxParam)).Font.Bold = True
		End While
		
	End Function
End Class
