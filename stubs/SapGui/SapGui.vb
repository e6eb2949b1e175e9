' Stand-in for SAP GUI for Windows scripting: the SAPFEWSELib type library (sapfewse.ocx) and the
' objects that GetObject("SAPGUI") and GetObject("SAPGUISERVER") give. Only what ProScript calls.
' A connection opens one session, shown in its own small WinForms window with an order-entry screen:
' OK-code field, Enter button, labelled fields, an items grid and a status bar. Everything runs on
' the caller's UI thread and every event is raised synchronously.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace SAPFEWSELib

    ''' <summary>
    ''' What GetObject("SAPGUI") gives: the way to the process's one scripting engine.
    ''' </summary>
    <ComVisible(True), ProgId("SAPGUI")>
    Public Class SapGuiRotEntry
        Public Function GetScriptingEngine() As GuiApplication
            Return GuiApplication.Instance
        End Function
    End Class

    ''' <summary>
    ''' What GetObject("SAPGUISERVER") gives; it reaches the same engine.
    ''' </summary>
    <ComVisible(True), ProgId("SAPGUISERVER")>
    Public Class SapGuiServerRotEntry
        Inherits SapGuiRotEntry
    End Class

    ''' <summary>
    ''' A list of scripting objects: the children of a component, or one made by createGuiCollection.
    ''' </summary>
    Public Class GuiCollection
        Implements IEnumerable
        Friend ReadOnly List As New List(Of Object)

        Public Sub Add(ByVal Item As Object)
            List.Add(Item)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
            Get
                Return List(Index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Every scripting object: full id, type and parent. A screen element also holds its WinForms
    ''' control and, when the user can change it, the value last sent to the server (Synced), so a
    ''' round trip can tell what the user changed.
    ''' </summary>
    Public Class GuiComponent
        Friend mId As String, mType As String, mParent As Object, Ctl As Control, Sess As GuiSession
        Friend mChangeable As Boolean, Prop As String, Synced As Object
        Private Lit As Boolean, Back As Color

        Public ReadOnly Property Id As String
            Get
                Return mId
            End Get
        End Property

        Public ReadOnly Property [Type] As String
            Get
                Return mType
            End Get
        End Property

        Public Overridable ReadOnly Property SubType As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' The last part of the id without its type prefix: txtBSTKD gives BSTKD, btn[0] stays btn[0].
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                Dim s = mId.Substring(mId.LastIndexOf("/"c) + 1)
                Dim n = s.TrimStart("abcdefghijklmnopqrstuvwxyz".ToCharArray())
                Return If(n = "" OrElse n.StartsWith("["), s, n)
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return mParent
            End Get
        End Property

        Public Overridable Property Text As String
            Get
                Return If(Ctl Is Nothing, "", Ctl.Text)
            End Get
            Set(ByVal value As String)
                Throw Fail("The property Text of " & mId & " is read-only.")
            End Set
        End Property

        ''' <summary>
        ''' Marks the element (a red background) or takes the mark off again.
        ''' </summary>
        Public Overridable Function Visualize(ByVal [On] As Boolean, Optional ByVal InnerObject As String = "") As Boolean
            If Ctl Is Nothing Then Return False
            If [On] And Not Lit Then Back = Ctl.BackColor : Ctl.BackColor = Color.LightSalmon
            If Not [On] And Lit Then Ctl.BackColor = Back
            Lit = [On]
            Return True
        End Function

        Friend Function Fail(ByVal msg As String) As Exception
            Return New COMException(msg, &H80004005)
        End Function

        Friend Overridable Function Value() As Object
            Return Ctl.Text
        End Function

        ''' <summary>
        ''' The commands for what the user changed since the last round trip, each in SAP's form
        ''' {"SP", property, value}; afterwards the values count as sent.
        ''' </summary>
        Friend Overridable Function Changes() As List(Of Object())
            Dim l As New List(Of Object()), v = Value()
            If Not Object.Equals(v, Synced) Then l.Add(New Object() {"SP", Prop, v})
            Synced = v
            Return l
        End Function
    End Class

    ''' <summary>
    ''' A visible screen element.
    ''' </summary>
    Public Class GuiVComponent
        Inherits GuiComponent

        ''' <summary>Whether an OK-code field is expanded; this screen always shows it.</summary>
        Public Property Opened As Boolean = True

        Public Sub setFocus()
            Ctl.Focus()
        End Sub
    End Class

    ''' <summary>
    ''' A text field: GuiTextField, GuiCTextField or GuiOkCodeField; with Type GuiLabel a field's label.
    ''' </summary>
    Public Class GuiTextField
        Inherits GuiVComponent

        Public Overrides Property Text As String
            Get
                Return Ctl.Text
            End Get
            Set(ByVal value As String)
                If Not mChangeable Then MyBase.Text = value
                Ctl.Text = value
                Synced = Me.Value()
            End Set
        End Property

        Public Property caretPosition As Integer
            Get
                Return CType(Ctl, TextBox).SelectionStart
            End Get
            Set(ByVal value As Integer)
                CType(Ctl, TextBox).SelectionStart = value
            End Set
        End Property
    End Class

    Public Class GuiCheckBox
        Inherits GuiVComponent

        Public Property Selected As Boolean
            Get
                Return CType(Ctl, CheckBox).Checked
            End Get
            Set(ByVal value As Boolean)
                CType(Ctl, CheckBox).Checked = value
                Synced = value
            End Set
        End Property

        Friend Overrides Function Value() As Object
            Return Selected
        End Function
    End Class

    ''' <summary>
    ''' A drop-down list; Key is the code of the chosen entry, Text its shown value.
    ''' </summary>
    Public Class GuiComboBox
        Inherits GuiVComponent
        Friend Keys As String()

        Public Property Key As String
            Get
                Dim i = CType(Ctl, ComboBox).SelectedIndex
                Return If(i < 0, "", Keys(i))
            End Get
            Set(ByVal value As String)
                Dim i = Array.FindIndex(Keys, Function(k) k.Equals(Trim(value), StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw Fail("The key """ & value & """ is not an entry of " & mId & ".")
                CType(Ctl, ComboBox).SelectedIndex = i
                Synced = Keys(i)
            End Set
        End Property

        Friend Overrides Function Value() As Object
            Return Key
        End Function
    End Class

    Public Class GuiButton
        Inherits GuiVComponent

        ''' <summary>The only button is Enter (btn[0]): a round trip.</summary>
        Public Sub press()
            Sess.Request(Me, Nothing)
        End Sub
    End Class

    ''' <summary>
    ''' The session's main window wnd[0]: its WinForms form.
    ''' </summary>
    Public Class GuiMainWindow
        Inherits GuiVComponent

        ''' <summary>Only virtual key 0 (Enter) is enabled on this screen.</summary>
        Public Sub sendVKey(ByVal VKey As Integer)
            If VKey <> 0 Then Throw Fail("The virtual key " & VKey & " is not enabled on " & mId & ".")
            Sess.Request(Me, Nothing)
        End Sub

        Public Sub Restore()
            If Sess.Win.WindowState = FormWindowState.Minimized Then Sess.Win.WindowState = FormWindowState.Normal
            Sess.Win.Show()
            Sess.Win.Activate()
        End Sub

        Public ReadOnly Property Handle As Integer
            Get
                Return Sess.Win.Handle.ToInt32()
            End Get
        End Property

        Public ReadOnly Property Left As Integer
            Get
                Return Sess.Win.Left
            End Get
        End Property

        Public ReadOnly Property Top As Integer
            Get
                Return Sess.Win.Top
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The status bar wnd[0]/sbar: the message of the last round trip with its id, number and
    ''' parameters; its type colours the text.
    ''' </summary>
    Public Class GuiStatusbar
        Inherits GuiVComponent
        Private mMsgId As String = "", mMsgNo As String = "", Pars As String() = {}

        Public ReadOnly Property MessageId As String
            Get
                Return mMsgId
            End Get
        End Property

        Public ReadOnly Property MessageNumber As String
            Get
                Return mMsgNo
            End Get
        End Property

        Public Function MessageParameter(ByVal Index As Integer) As String
            Return If(Index >= 0 AndAlso Index < Pars.Length, Pars(Index), "")
        End Function

        ''' <summary>
        ''' Shows a message; &amp;1, &amp;2 ... in the text are the parameters. All empty clears the bar.
        ''' </summary>
        Friend Sub Show(ByVal typ As String, ByVal id As String, ByVal no As String, ByVal text As String, ByVal ParamArray p As Object())
            mMsgId = id : mMsgNo = no
            Pars = p.Select(Function(o) CStr(o)).ToArray()
            For i = Pars.Length To 1 Step -1
                text = text.Replace("&" & i, Pars(i - 1))
            Next
            Ctl.Text = text
            Ctl.ForeColor = If(typ = "E", Color.DarkRed, If(typ = "S", Color.DarkGreen, Color.Black))
        End Sub
    End Class

    ''' <summary>
    ''' A grid control (SubType GridView) with named columns; the user's cell edits are sent as
    ''' modifyCell commands.
    ''' </summary>
    Public Class GuiShell
        Inherits GuiVComponent
        Friend Grid As DataGridView, Cells As String(,)

        Public Overrides ReadOnly Property SubType As String
            Get
                Return "GridView"
            End Get
        End Property

        Private Function Col(ByVal Column As String) As DataGridViewColumn
            Dim c = Grid.Columns(Column)
            If c Is Nothing Then Throw Fail("The column """ & Column & """ is not in " & mId & ".")
            Return c
        End Function

        Public Sub modifyCell(ByVal Row As Integer, ByVal Column As String, ByVal Value As String)
            Dim c = Col(Column).Index
            Grid.Rows(Row).Cells(c).Value = Value
            Cells(Row, c) = Cell(Row, c)
        End Sub

        Public Function GetColumnTooltip(ByVal Column As String) As String
            Return Col(Column).ToolTipText
        End Function

        Friend Function Cell(ByVal r As Integer, ByVal c As Integer) As String
            Return If(CStr(Grid.Rows(r).Cells(c).Value), "")
        End Function

        ''' <summary>
        ''' With InnerObject "Cell(row,COLUMN)" only that cell is marked.
        ''' </summary>
        Public Overrides Function Visualize(ByVal [On] As Boolean, Optional ByVal InnerObject As String = "") As Boolean
            If InnerObject = "" Then Return MyBase.Visualize([On])
            Dim s = InnerObject.Trim().TrimEnd(")"c), p = s.Substring(s.IndexOf("("c) + 1).Split(","c)
            Grid.Rows(CInt(p(0))).Cells(Col(p(1).Trim()).Index).Style.BackColor = If([On], Color.LightSalmon, Color.Empty)
            Return True
        End Function

        Friend Overrides Function Changes() As List(Of Object())
            Dim l As New List(Of Object())
            Grid.EndEdit()
            For r = 0 To Grid.Rows.Count - 1
                For c = 0 To Grid.Columns.Count - 1
                    If Cell(r, c) <> Cells(r, c) Then l.Add(New Object() {"M", "modifyCell", r, Grid.Columns(c).Name, Cell(r, c)})
                    Cells(r, c) = Cell(r, c)
                Next
            Next
            Return l
        End Function
    End Class

    Public Class GuiSessionInfo
        Friend mTransaction As String = "SESSION_MANAGER"

        Friend Sub New(ByVal sid As String)
            SystemName = sid
        End Sub

        Public ReadOnly Property SystemName As String

        ''' <summary>The stand-in's logon always goes to client 100.</summary>
        Public ReadOnly Property Client As String = "100"

        ''' <summary>A connection has one session here, so it is always the first.</summary>
        Public ReadOnly Property SessionNumber As Integer = 1

        Public ReadOnly Property Transaction As String
            Get
                Return mTransaction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One session and its window. Test drivers: the window is Control.FromHandle(New
    ''' IntPtr(ActiveWindow.Handle)); its controls are named as the last part of their ids (okcd,
    ''' btn[0], ctxtKUNNR, txtBSTKD, cmbAUART, chkEXPRESS, shell ...) and found with Controls.Find.
    ''' </summary>
    Public Class GuiSession
        Inherits GuiComponent

        Public Event Change(ByVal Session As GuiSession, ByVal Component As GuiComponent, ByVal CommandArray As Object)
        Public Event StartRequest(ByVal Session As GuiSession)
        Public Event EndRequest(ByVal Session As GuiSession)
        Public Event Destroy(ByVal Session As GuiSession)
        ''' <summary>SAP raises it for a control it has no scripting wrapper for; every control here has one.</summary>
        Public Event [Error](ByVal Session As GuiSession, ByVal ErrorId As Integer, ByVal Desc1 As String, ByVal Desc2 As String, ByVal Desc3 As String, ByVal Desc4 As String)

        ''' <summary>While True, the user's changes and actions raise Change.</summary>
        Public Property Record As Boolean
        Public Property RecordFile As String = ""
        Public Property TestToolMode As Integer
        Public ReadOnly Property Info As GuiSessionInfo
        Public ReadOnly Property ActiveWindow As GuiMainWindow

        Friend Win As Form, Closed As Boolean
        Private ReadOnly Comps As New Dictionary(Of String, GuiComponent)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly Inputs As New List(Of GuiComponent)
        Private Okcd As GuiTextField, Kunnr As GuiTextField, Bstkd As GuiTextField, Auart As GuiComboBox
        Private Express As GuiCheckBox, Items As GuiShell, Sbar As GuiStatusbar, Usr As Control

        Friend Sub New(ByVal con As GuiConnection, ByVal n As Integer, ByVal sid As String)
            mId = con.Id & "/ses[0]" : mType = "GuiSession" : mParent = con
            Info = New GuiSessionInfo(sid)
            Win = New Form With {.FormBorderStyle = FormBorderStyle.FixedSingle, .MaximizeBox = False,
                .ClientSize = New Size(540, 310), .StartPosition = FormStartPosition.Manual,
                .Location = New Point(60 + 30 * n, 60 + 30 * n), .KeyPreview = True}
            ActiveWindow = Put(New GuiMainWindow, "wnd[0]", "GuiMainWindow", Win, Nothing, 0, 0, 0, 0)
            Dim tbar = Put(New GuiVComponent, "wnd[0]/tbar[0]", "GuiToolbar", New Panel With {.BackColor = Color.Gainsboro}, Win, 0, 0, 540, 34)
            Okcd = Put(New GuiTextField, "wnd[0]/tbar[0]/okcd", "GuiOkCodeField", New TextBox, tbar.Ctl, 8, 6, 160, 22)
            Dim btn = Put(New GuiButton, "wnd[0]/tbar[0]/btn[0]", "GuiButton", New Button With {.Text = "Enter"}, tbar.Ctl, 176, 4, 70, 26)
            Usr = Put(New GuiVComponent, "wnd[0]/usr", "GuiUserArea", New Panel, Win, 0, 34, 540, 250).Ctl
            Auart = Field(New GuiComboBox With {.Keys = {"OR", "RE", "CR"}}, "cmbAUART", "GuiComboBox", "Order Type", New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}, 12)
            CType(Auart.Ctl, ComboBox).Items.AddRange({"Standard Order", "Returns", "Credit Memo Request"})
            CType(Auart.Ctl, ComboBox).SelectedIndex = 0
            Kunnr = Field(New GuiTextField, "ctxtKUNNR", "GuiCTextField", "Sold-To Party", New TextBox, 42)
            Bstkd = Field(New GuiTextField, "txtBSTKD", "GuiTextField", "PO Number", New TextBox, 72)
            Express = Put(New GuiCheckBox, "wnd[0]/usr/chkEXPRESS", "GuiCheckBox", New CheckBox With {.Text = "Express Delivery"}, Usr, 140, 100, 200, 22)
            Dim cntl = Put(New GuiVComponent, "wnd[0]/usr/cntlITEMS", "GuiCustomControl", New Panel, Usr, 10, 132, 520, 96)
            Dim cont = Put(New GuiVComponent, "wnd[0]/usr/cntlITEMS/shellcont", "GuiContainerShell", New Panel With {.Dock = DockStyle.Fill}, cntl.Ctl, 0, 0, 0, 0)
            Dim g As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersWidth = 30}
            g.Columns.Add("MATNR", "Material") : g.Columns(0).ToolTipText = "Material Number" : g.Columns(0).Width = 290
            g.Columns.Add("MENGE", "Quantity") : g.Columns(1).ToolTipText = "Order Quantity" : g.Columns(1).Width = 190
            g.Rows.Add(3)
            Items = Put(New GuiShell With {.Grid = g, .Cells = New String(2, 1) {}}, "wnd[0]/usr/cntlITEMS/shellcont/shell", "GuiShell", g, cont.Ctl, 0, 0, 0, 0)
            Sbar = Put(New GuiStatusbar, "wnd[0]/sbar", "GuiStatusbar", New Label With {.Dock = DockStyle.Bottom, .Height = 26, .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}, Win, 0, 0, 0, 0)
            ' Round trips report changes in this order: the fields top down, then the OK code.
            Kunnr.Prop = "text" : Bstkd.Prop = "text" : Okcd.Prop = "text" : Express.Prop = "selected" : Auart.Prop = "key"
            For Each c As GuiComponent In {Auart, Kunnr, Bstkd, Express, Items, Okcd}
                c.mChangeable = True : Inputs.Add(c) : c.Changes()
            Next
            AddHandler btn.Ctl.Click, Sub() Request(btn, New Object() {"M", "press"})
            AddHandler Win.KeyDown, Sub(s As Object, e As KeyEventArgs)
                                         If e.KeyCode <> Keys.Enter Then Return
                                         e.SuppressKeyPress = True
                                         Request(ActiveWindow, New Object() {"M", "sendVKey", 0})
                                     End Sub
            AddHandler Win.FormClosed, AddressOf WindowClosed
            SetTitle()
            Win.Show()
        End Sub

        ''' <summary>
        ''' Registers a screen element under its id relative to the session (its parent is the element
        ''' one level up) and puts its control on the host; a width of 0 leaves the size to its Dock.
        ''' </summary>
        Private Function Put(Of T As GuiComponent)(ByVal c As T, ByVal rel As String, ByVal typ As String, ByVal ctl As Control, ByVal host As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As T
            Dim p = rel.LastIndexOf("/"c)
            c.mId = mId & "/" & rel : c.mType = typ : c.Ctl = ctl : c.Sess = Me
            c.mParent = If(p < 0, CObj(Me), Comps(rel.Substring(0, p)))
            ctl.Name = rel.Substring(p + 1)
            If w > 0 Then ctl.SetBounds(x, y, w, h)
            If host IsNot Nothing Then host.Controls.Add(ctl)
            Comps.Add(rel, c)
            Return c
        End Function

        ''' <summary>
        ''' An input field on wnd[0]/usr with its label: name txtX gets the label lblX.
        ''' </summary>
        Private Function Field(Of T As GuiComponent)(ByVal c As T, ByVal name As String, ByVal typ As String, ByVal label As String, ByVal ctl As Control, ByVal y As Integer) As T
            Put(New GuiTextField, "wnd[0]/usr/lbl" & name.TrimStart("abcdefghijklmnopqrstuvwxyz".ToCharArray()), "GuiLabel", New Label With {.Text = label}, Usr, 10, y + 3, 124, 20)
            Return Put(c, "wnd[0]/usr/" & name, typ, ctl, Usr, 140, y, 180, 22)
        End Function

        Private Sub SetTitle()
            Win.Text = Info.Transaction & ": Create Order - " & Info.SystemName & " (" & Info.SessionNumber & ") " & Info.Client
        End Sub

        ''' <summary>
        ''' The element with this id: relative to the session (wnd[0]/usr/txtBSTKD) or a full id. With
        ''' Raise False an unknown id gives Nothing, otherwise an error.
        ''' </summary>
        Public Function FindById(ByVal Id As String, Optional ByVal Raise As Boolean = True) As Object
            If Id.StartsWith("/") Then Return GuiApplication.Instance.FindById(Id, Raise)
            Dim c As GuiComponent = Nothing
            If Not Closed AndAlso Comps.TryGetValue(Id.Trim(), c) Then Return c
            If Raise Then Throw Fail("The control could not be found by id: " & Id)
            Return Nothing
        End Function

        ''' <summary>SAP keeps the errors of scripting calls in a list; this stand-in keeps none.</summary>
        Public Sub ClearErrorList()
        End Sub

        ''' <summary>
        ''' A round trip (Enter, by the user or a script): the user's changes since the last one are
        ''' sent (raising Change while Record is on), then the user's action itself (userCmd; a
        ''' script's action is not recorded), then StartRequest, the processing and EndRequest.
        ''' </summary>
        Friend Sub Request(ByVal comp As GuiComponent, ByVal userCmd As Object())
            If Closed Then Throw Fail("The session " & mId & " has been closed.")
            For Each c In Inputs
                For Each cmd In c.Changes()
                    If Record Then RaiseEvent Change(Me, c, New Object() {cmd})
                Next
            Next
            If Record AndAlso userCmd IsNot Nothing Then RaiseEvent Change(Me, comp, New Object() {userCmd})
            RaiseEvent StartRequest(Me)
            Dim leave = Process()
            RaiseEvent EndRequest(Me)
            If leave Then Win.Close()
        End Sub

        ''' <summary>
        ''' The screen's logic. An OK code comes first: /n&lt;code&gt; starts that transaction on a
        ''' cleared screen, /nex ends the session (True), anything else is refused. Otherwise the order
        ''' is checked and, when complete, saved under the next order number and the screen cleared.
        ''' </summary>
        Private Function Process() As Boolean
            Dim ok = Okcd.Text.Trim()
            Okcd.Text = ""
            If ok <> "" Then
                If Not ok.StartsWith("/n", StringComparison.OrdinalIgnoreCase) Then
                    Sbar.Show("E", "ZPS", "003", "Function code &1 cannot be selected", ok)
                    Return False
                End If
                Dim code = ok.Substring(2).Trim().ToUpperInvariant()
                If code = "EX" Then Return True
                Info.mTransaction = If(code = "", "SESSION_MANAGER", code)
                ClearScreen()
                Sbar.Show("", "", "", "")
                SetTitle()
                Return False
            End If
            Dim sold = Kunnr.Text.Trim(), po = Bstkd.Text.Trim(), n = 0, q As Decimal
            For Each f In {Kunnr, Bstkd}
                If f.Text.Trim() = "" Then Return Missing(Comps("wnd[0]/usr/lbl" & f.Name).Text, f.Ctl)
            Next
            For r = 0 To 2
                Dim mat = Items.Cell(r, 0).Trim(), qty = Items.Cell(r, 1).Trim()
                If mat = "" And qty = "" Then Continue For
                If mat = "" Then Return Missing("Material", Items.Ctl)
                If Not Decimal.TryParse(qty, q) OrElse q <= 0 Then
                    Sbar.Show("E", "ZPS", "002", "Enter a valid quantity for item &1 (material &2)", (r + 1) * 10, mat)
                    Return False
                End If
                n += 1
            Next
            If n = 0 Then Return Missing("Material", Items.Ctl)
            GuiApplication.Instance.LastOrder += 1
            If Express.Selected Then
                Sbar.Show("S", "ZPS", "011", "&1 &2 has been saved for express delivery (sold-to party &3, PO &4, &5 items)", Auart.Text, GuiApplication.Instance.LastOrder, sold, po, n)
            Else
                Sbar.Show("S", "ZPS", "010", "&1 &2 has been saved (sold-to party &3, PO &4, &5 items)", Auart.Text, GuiApplication.Instance.LastOrder, sold, po, n)
            End If
            ClearScreen()
            Return False
        End Function

        Private Function Missing(ByVal label As String, ByVal ctl As Control) As Boolean
            Sbar.Show("E", "ZPS", "001", "Fill in required field &1", label)
            ctl.Focus()
            Return False
        End Function

        Private Sub ClearScreen()
            Auart.Key = "OR" : Kunnr.Text = "" : Bstkd.Text = "" : Express.Selected = False
            For r = 0 To 2
                Items.modifyCell(r, "MATNR", "") : Items.modifyCell(r, "MENGE", "")
            Next
        End Sub

        Private Sub WindowClosed(ByVal sender As Object, ByVal e As EventArgs)
            If Closed Then Return
            Closed = True
            GuiApplication.Instance.Children.List.Remove(mParent)
            RaiseEvent Destroy(Me)
            GuiApplication.Instance.SessionClosed(Me)
        End Sub
    End Class

    ''' <summary>
    ''' A connection to a system of SAP Logon; it holds one session.
    ''' </summary>
    Public Class GuiConnection
        Inherits GuiComponent

        Friend Sub New(ByVal n As Integer, ByVal d As String)
            mId = "/app/con[" & n & "]" : mType = "GuiConnection" : mParent = GuiApplication.Instance : Description = d
        End Sub

        Public ReadOnly Property Description As String
        ''' <summary>Scripting is never disabled by the stand-in's servers.</summary>
        Public ReadOnly Property DisabledByServer As Boolean = False
        Public ReadOnly Property Children As New GuiCollection
    End Class

    ''' <summary>
    ''' The scripting engine: one per process, its open connections as Children.
    ''' </summary>
    Public Class GuiApplication
        Inherits GuiComponent
        Friend Shared ReadOnly Instance As New GuiApplication
        Friend LastOrder As Integer = 10000000

        Public Event CreateSession(ByVal Session As GuiSession)
        Public Event DestroySession(ByVal Session As GuiSession)
        ''' <summary>SAP raises it for failures of the engine itself; the stand-in has none to report.</summary>
        Public Event [Error](ByVal ErrorId As Integer, ByVal Desc1 As String, ByVal Desc2 As String, ByVal Desc3 As String, ByVal Desc4 As String)

        Private Sub New()
            mId = "/app" : mType = "GuiApplication"
        End Sub

        Public ReadOnly Property Children As New GuiCollection

        ''' <summary>
        ''' Opens a connection to the system of SAP Logon with this description (the value of an
        ''' entry of saplogon.ini's [Description] section, when that file exists), logged on, with one
        ''' session in its own window. It takes the lowest free number con[n].
        ''' </summary>
        Public Function OpenConnection(ByVal Description As String, Optional ByVal Sync As Object = Nothing) As GuiConnection
            If Trim(Description) = "" OrElse Not KnownSystem(Description) Then Throw Fail("SAP Logon has no entry """ & Description & """.")
            Dim n = 0
            While FindById("/app/con[" & n & "]", False) IsNot Nothing
                n += 1
            End While
            Dim con As New GuiConnection(n, Description)
            Dim sid = New String(Description.Trim().TakeWhile(Function(ch) Char.IsLetterOrDigit(ch)).Take(3).ToArray()).ToUpperInvariant()
            Dim ses As New GuiSession(con, n, If(sid = "", "SAP", sid))
            con.Children.Add(ses)
            Children.Add(con)
            RaiseEvent CreateSession(ses)
            Return con
        End Function

        Private Shared Function KnownSystem(ByVal d As String) As Boolean
            Dim f = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SAP", "Common", "saplogon.ini")
            If Not File.Exists(f) Then Return True
            Dim inSection = False
            For Each l In File.ReadAllLines(f).Select(Function(x) x.Trim())
                If l.StartsWith("[") Then inSection = l.Equals("[Description]", StringComparison.OrdinalIgnoreCase) : Continue For
                If inSection AndAlso l.Contains("=") AndAlso l.Substring(l.IndexOf("="c) + 1).Trim().Equals(d.Trim(), StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The object with this full id: /app, /app/con[n], /app/con[n]/ses[0] or anything below.
        ''' </summary>
        Public Function FindById(ByVal Id As String, Optional ByVal Raise As Boolean = True) As Object
            Dim s = Id.Trim().TrimEnd("/"c)
            If s.Equals(mId, StringComparison.OrdinalIgnoreCase) Then Return Me
            For Each con As GuiConnection In Children
                If s.Equals(con.Id, StringComparison.OrdinalIgnoreCase) Then Return con
                For Each ses As GuiSession In con.Children
                    If s.Equals(ses.Id, StringComparison.OrdinalIgnoreCase) Then Return ses
                    If s.StartsWith(ses.Id & "/", StringComparison.OrdinalIgnoreCase) Then Return ses.FindById(s.Substring(ses.Id.Length + 1), Raise)
                Next
            Next
            If Raise Then Throw Fail("The control could not be found by id: " & Id)
            Return Nothing
        End Function

        Public Function createGuiCollection() As GuiCollection
            Return New GuiCollection
        End Function

        Friend Sub SessionClosed(ByVal ses As GuiSession)
            RaiseEvent DestroySession(ses)
        End Sub
    End Class

End Namespace
