Imports ExcelHost
Imports AddinExpress.MSO

''' <summary>
''' A user's desk: own settings folder with SAP Logon's list of two systems, a workbook, and the
''' registered add-in started in it as ExcelHost starts it.
''' </summary>
Public Class Desk
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ps-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Book As String
    Public Addin As ADXAddinModule

    Public Sub New(Optional ByVal book As String = Nothing)
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "SAP", "Common"))
        IO.File.WriteAllText(IO.Path.Combine(Folder, "SAP", "Common", "saplogon.ini"), "[Description]" & vbLf & "Item1=DEV Development" & vbLf & "Item2=QAS Quality" & vbLf)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "Desktop"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", IO.Path.Combine(Folder, "Desktop"))
        Me.Book = If(book, IO.Path.Combine(Folder, "book.xlsx"))
    End Sub

    ''' <summary>Registers the add-in as its installer does, then starts ExcelHost on the book.</summary>
    Public Function Start() As Desk
        Host.Main({"/register", GetType(ProScript.AddinProScript).Assembly.Location})
        Addin = Host.Start(Book).Single()
        Return Me
    End Function

    Public Sub Click(ByVal caption As String)
        Host.Click(Host.Buttons(Addin).First(Function(b) b.Caption = caption AndAlso TypeOf b Is ADXRibbonButton))
    End Sub

    Public ReadOnly Property Excel As Object
        Get
            Return Addin.HostApplication
        End Get
    End Property

    Public Function Sheet(ByVal name As String) As Object
        Return Excel.ActiveWorkbook.Worksheets(name)
    End Function

    ''' <summary>The user's ProScript.ini under this desk's settings folder.</summary>
    Public ReadOnly Property IniFile As String
        Get
            Return IO.Path.Combine(Folder, "NorteVan", "ProScript", "ProScript.ini")
        End Get
    End Property

    Public Sub WriteIni(ByVal ParamArray lines() As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IniFile))
        IO.File.WriteAllLines(IniFile, lines)
    End Sub
End Class
