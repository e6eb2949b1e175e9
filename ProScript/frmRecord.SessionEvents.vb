' Turns events from a watched SAP GUI scripting session into lines of a recorded script, and
' handles the session closing while recording. The Change handler makes two passes over each
' recorded command. The first emits numbered collections for object arguments. The second builds
' the call text, numbering those objects in the same order so that collN matches. The text is then
' prefixed by GetCallPrefix, and the collections are released afterwards. StartRequest flushes one
' pending command, key or menu entry, while Destroy either stops recording or reconnects and
' resumes it. FirstCellData reads the first non-blank cell along a worksheet row.
Imports VB = Microsoft.VisualBasic
Imports DorteTia.VB6Library
Imports DorteTia.VB6Library.VB6Methods
Imports DorteTia.VB6Library.VB6ArrayMethods

Partial Friend Class frmRecord
    Inherits DorteTia.VB6Library.VB6Form


    ''' <summary>
    ''' Records only when the event comes from the watched session and bRecord is on; an event from
    ''' another session just shows a message. Each element of CommandArray is one step of the call
    ''' chain: element j holds the step kind, j+1 the member name, and arguments follow from j+2.
    ''' </summary>
    Private Sub SapSession_Change(ByVal Session As SAPFEWSELib.GuiSession, ByVal Control As SAPFEWSELib.GuiComponent, ByVal CommandArray As Object) Handles SapSession.Change
        my_debug("SapSession_Change started")
        DoEvents6()
        my_debug("SapSession_Change CP1")
        If Session.Id = SapSession.Id Then
            If bRecord = True Then

                Dim s As String = ""
                my_debug("SapSession_Change CP2")
                Dim sValue As Object = Nothing
                Dim icoll As Short = 0
                Dim oldColl As Short = 0

                Dim aCmd As Object = Nothing
                Dim j As Short = 0
                Dim pi As Short
                Dim oColl As SAPFEWSELib.GuiCollection
                my_debug("SapSession_Change CP3")
                ' First pass: each object argument becomes coll1, coll2 and so on, built with
                ' createGuiCollection and filled with its values, with embedded quotes doubled.
                For Each aCmd In CommandArray
                    For pi = j + 2 To UBound6(aCmd, 1)
                        If VarType6(aCmd(pi)) = VariantType.Object Then
                            icoll = icoll + 1
                            oColl = aCmd(pi)
                            my_debug("SapSession_Change CP4")
                            Script_AddLine("set coll" & icoll & " = application.createGuiCollection")
                            For Each sValue In oColl
                                my_debug("SapSession_Change CP5")
                                Script_AddLine("coll" & icoll & ".add """ & Replace(CStr(sValue), """", """""") & """")
                            Next sValue
                        End If
                    Next pi
                Next aCmd
                my_debug("SapSession_Change CP6")
                ' oldColl keeps the count for the release loop, and icoll restarts so the second
                ' pass gives the Nth object argument the same name collN.
                oldColl = icoll
                icoll = 0
                Dim iQuote As Short
                s = ""
                Dim i As Short = -1
                Dim sParam As String = ""
                Dim sValue2 As String = ""
                For Each aCmd In CommandArray
                    my_debug("SapSession_Change CP7")
                    i = i + 1
                    j = LBound6(aCmd, 1)
                    If Len6(s) > 0 Then s = s & "."
                    ' Steps are joined with dots, for example member names Item then press give
                    ' "Item.press".
                    s = s + aCmd(j + 1)
                    If UBound6(aCmd, 1) - j >= 2 Then
                        my_debug("SapSession_Change CP8")
                        For pi = j + 2 To UBound6(aCmd, 1)
                            my_debug("SapSession_Change CP9")
                            Select Case VarType6(aCmd(pi))
                                Case VariantType.Boolean
                                    If aCmd(pi) = True Then
                                        sValue2 = "true"
                                    Else
                                        sValue2 = "false"
                                    End If
                                Case VariantType.Object
                                    icoll = icoll + 1
                                    sValue2 = "coll" & icoll
                                ' Numeric types are written unquoted.
                                Case VariantType.Integer, VariantType.Short, VariantType.Byte
                                    sValue2 = aCmd(pi)
                                ' Other values are quoted with embedded quotes doubled; for ab"c,
                                ' iQuote=3 gives Left "ab""" plus """" plus Right "c", so ab""c,
                                ' then the search from 5 finds none and the result is "ab""c".
                                Case Else
                                    sValue2 = aCmd(pi)
                                    iQuote = 1
                                    Do
                                        iQuote = InStr(iQuote, sValue2, """")
                                        If iQuote > 0 Then
                                            sValue2 = VB.Left(sValue2, iQuote) + """" + VB.Right(sValue2, Len6(sValue2) - iQuote)
                                            ' Steps past both quotes so the doubled quote is not
                                            ' matched again.
                                            iQuote = iQuote + 2
                                        End If
                                    Loop While iQuote > 0
                                    sValue2 = """" + sValue2 + """"
                            End Select

                            ' For "M", the first argument opens with "(" when later steps follow,
                            ' otherwise with a space. Thus {"M","Item",3} mid-chain gives Item(3),
                            ' while a final {"M","sendVKey",0} gives sendVKey 0. "SP" appends " =
                            ' value" as a property assignment.
                            Select Case aCmd(j)
                                Case "M"
                                    If pi = j + 2 Then
                                        If i < UBound6(CommandArray, 1) Then
                                            s = s & "("
                                        Else
                                            s = s & " "
                                        End If
                                    Else
                                        s = s & ","
                                    End If
                                    s = s & sValue2
                                    If UBound6(aCmd, 1) = pi Then If i < UBound6(CommandArray, 1) Then s = s & ")"
                                Case "SP"
                                    s = s & " = " & sValue2
                            End Select
                        Next pi
                    Else

                    End If
                Next aCmd
                my_debug("SapSession_Change CP10")
                ' The chain is made relative to the event's control, or to the session when
                ' Control is Nothing.
                s = GetCallPrefix(Control) + s
                my_debug("SapSession_Change 11: " & s)
                Script_AddLine(s)
                ' The collections are released only after the call line that uses them has been
                ' written.
                For icoll = 1 To oldColl
                    Script_AddLine("set coll" & icoll & " = nothing")
                Next icoll


            End If
        Else
            UniMsg(LoadString(540) & vbCrLf & vbCrLf & LoadString(541), MsgBoxStyle.OkOnly, cProduct, "", 0)
        End If
    End Sub

    ''' <summary>
    ''' If Control.Id cannot be read, "N/A" is used. Otherwise the id is cut after its session
    ''' segment: for /app/con[0]/ses[0]/wnd[0]/usr/txtA, Mid from k+2 skips "]/" and yields
    ''' session.findById("wnd[0]/usr/txtA").
    ''' </summary>
    Public Function GetCallPrefix(ByVal Control As SAPFEWSELib.GuiComponent) As Object
        Dim s As String = ""
        Dim sId As String = ""
        Dim k As Object = Nothing
        If Not Control Is Nothing Then
            sId = "N/A"
            On Error Resume Next
            sId = Control.Id
            On Error GoTo 0
            k = InStr(sId, "ses[")
            If k > 0 Then
                k = InStr(k, sId, "]")
                If k > 0 Then
                    sId = Mid(sId, CInt(k + 2))
                End If
            End If
            s = "session.findById("""
            s = s & sId & """)."
        Else
            s = "session."
        End If
        GetCallPrefix = s
    End Function

    ''' <summary>
    ''' Handles the close of the watched session. With gSelectedSess set, it only informs and stops.
    ''' Otherwise it asks, and Yes stops. No reopens the system named in cmbSys, takes its first
    ''' session as SapSession, marks RE_LOGON in the script and restarts recording; any error there
    ''' goes to altDestroy, which reports and runs the stop button handler.
    ''' </summary>
    Private Sub SapSession_Destroy(ByVal Session As SAPFEWSELib.GuiSession) Handles SapSession.Destroy

        Dim sMsg As String = ""
        Dim iMBStyle As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim iRes As String = ""
        Dim SapConnection As SAPFEWSELib.GuiConnection
        Dim sSystem As String = ""

        If Session.Id = SapSession.Id Then
            If gSelectedSess <> "" Then

                UniMsg(LoadString(542), MsgBoxStyle.OkOnly, cProduct, "", 0)
                stop_it()
            Else

                sMsg = LoadString(612) & vbCrLf & vbCrLf & LoadString(613)
                iRes = UniMsg(sMsg, MsgBoxStyle.YesNo, cProduct, "", 0)


                If iRes = vbYes Then
                    stop_it()
                Else
                    On Error GoTo altDestroy
                    SapConnection = SapApplication.OpenConnection(cmbSys.Text, True)
                    SapSession = SapConnection.Children.Item(0)
                    sSystem = cmbSys.Text
                    Script_AddLine("RE_LOGON")
                    StartRecording()

                End If

            End If
        End If
        ' The connection reference is dropped and a collection forced so released objects get
        ' finalized.
        SapConnection = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()

        Exit Sub
altDestroy:
        UniMsg(LoadString(609), MsgBoxStyle.OkOnly, cProduct, "", 0)
        Call cmdStop_Click()

    End Sub

    Private Sub SapSession_EndRequest(ByVal Session As SAPFEWSELib.GuiSession) Handles SapSession.EndRequest

        Dim sMoreScreens As String = ""
        Dim sErrMsg As String = ""
        If bRunning = False Then
            ' When not running and auto-grab is checked, it grabs only if the main window's status
            ' bar wnd[0]/sbar shows non-blank text.
            If chkAutoGrab.Value Then If Trim(Session.FindById("wnd[0]/sbar").Text) <> "" Then cmdGrab_Click()
        End If

    End Sub

    Private Sub SapSession_Error(ByVal Session As SAPFEWSELib.GuiSession, ByVal ErrorId As Integer, ByVal Desc1 As String, ByVal Desc2 As String, ByVal Desc3 As String, ByVal Desc4 As String) Handles SapSession.Error
        ' Only ErrorId 622 is recorded, as a script comment naming Desc1; every other error is
        ' ignored.
        If ErrorId = 622 Then
            Script_AddLine("' Wrapper missing for control " & Desc1)
        End If
    End Sub

    Private Sub SapSession_StartRequest(ByVal Session As SAPFEWSELib.GuiSession) Handles SapSession.StartRequest

        my_debug("SapSession_StartRequest started")
        If bRecord = True Then

            Dim sMsg As String = ""
            ' At most one pending entry is written, preferring g_Command, then g_VKey, then
            ' g_Menu.
            If g_Command <> "" Then
                my_debug("SapSession_StartRequest 1: " & g_Command)
                Script_AddLine(g_Command)
            Else
                If g_VKey <> "" Then
                    my_debug("SapSession_StartRequest 2: " & g_VKey)
                    Script_AddLine(g_VKey)
                Else
                    If g_Menu <> "" Then
                        my_debug("SapSession_StartRequest 3: " & g_Menu)
                        Script_AddLine(g_Menu)
                    End If
                End If
            End If
            ' All three are cleared on each request while recording, so a given input is written
            ' once.
            g_VKey = ""
            g_Command = ""
            g_Menu = ""
        End If


    End Sub


    ''' <summary>
    ''' Scans row iRow of the sheet "ProScript DATA" rightward from iStartCol to iMaxCol and returns
    ''' the first non-blank value, or the last value read when all are blank. For example, with
    ''' iStartCol 2 and iMaxCol 4, blank B and "x" in C, j=1 reads C and returns "x".
    ''' </summary>
    Public Function FirstCellData(ByVal iRow As Integer, ByVal iStartCol As Integer, ByVal iMaxCol As Integer) As String

        On Error GoTo get_out
        Dim str As String = ""
        Dim j As Integer = 1
        my_debug("FCD 1")
        str = gWorkBook.Worksheets("ProScript DATA").Cells(iRow, iStartCol).Value
        my_debug("FCD 2: " & str)
        Do While Trim(str) = "" And iStartCol + j <= iMaxCol
            str = gWorkBook.Worksheets("ProScript DATA").Cells(iRow, iStartCol + j).Value
            my_debug("FCD 3: " & str)
            j = j + 1
        Loop
        FirstCellData = str
        Exit Function
' On any error, the value read so far is returned.
get_out:
        my_debug("FCD get_out: " & Err.Description)
        FirstCellData = str
    End Function


End Class
