Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

''' <summary>
''' The product's constants and the state shared by the add-in, its forms and modules.
''' </summary>
Module modMyConstants

    Public Const cProduct As String = "ProScript"
    ' Header and marker words of the script and data sheets.
    Public Const cStatus As String = "Status"
    Public Const cActual As String = "Actual"
    Public Const cExpected As String = "Expected"
    Public Const cSheetScript As String = "ProScript SCRIPT"
    Public Const cSheetData As String = "ProScript DATA"
    Public Const cSheetUsage As String = "ProScript USAGE"
    Public Const cPassWD As String = "ertlmyrtl"
    Public Const cTrialDays As Short = 30

    Public gEMail As String = "support@nortevan.example"

    Public Enum eActions
        Recording
        Running
    End Enum

    Public gMode As eActions
    Public oXL As Excel.Application
    Public gApplication As Excel.Application
    Public gWorkBook As Excel.Workbook
    Public bScriptRunning As Boolean

    ' Licence state: installation id, key read from the settings, key shown, and the result.
    Public gIID As String = ""
    Public gLicKey As String = ""
    Public gLicString As String = ""
    Public gLicensed As Boolean
    Public gSharedLicFile As String = ""

    Public gMyLogging As Boolean
    Public gNewScripting As Boolean

    ''' <summary>
    ''' Ties the VB6 library to this add-in, sets the string table offset and reads the logging and script engine switches from the
    ''' INI file, where "1" turns each on.
    ''' </summary>
    Public Sub LoadConstants()
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
        gLangOffset = 1000
        gMyLogging = (ReadFromIni("Logging", "0") = "1")
        gNewScripting = (ReadFromIni("NewScripting", "0") = "1")
    End Sub

End Module
