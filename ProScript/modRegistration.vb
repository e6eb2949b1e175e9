Option Strict Off
Option Explicit On

Imports Licensing

''' <summary>
''' Licence and trial checks. Every key, activation and purchase is decided by the licence server
''' and the store; the trial's first day is kept in the INI key "IDT" as a whole-day serial.
''' </summary>
Module modRegistration

    ''' <summary>
    ''' The stored key: the first line of the shared licence file when one is set, else the typed
    ''' key kept under "License".
    ''' </summary>
    Public Function ReadLicense(ByVal sIID As String) As String
        Dim sFile As String = ReadFromIni("SharedLicFile", "")
        If sFile <> "" AndAlso IO.File.Exists(sFile) Then
            For Each sLine As String In IO.File.ReadAllLines(sFile)
                If sLine.Trim <> "" Then Return sLine.Trim
            Next
        End If
        Return ReadFromIni("License", "")
    End Function

    Public Function IsRegistered(ByVal sIID As String, ByVal sKey As String) As Boolean
        Return Trim(sKey) <> "" AndAlso LicenceServer.Validate(sKey, sIID)
    End Function

    Public Function ValidLicKey(ByVal sKey As String, ByVal sIID As String) As Boolean
        Return LicenceServer.Validate(sKey, sIID)
    End Function

    Public Function DoActivation(ByVal sKey As String, ByVal sIID As String) As Boolean
        Return LicenceServer.Activate(sKey, sIID)
    End Function

    Public Function ManuallyActivate(ByVal sKey As String) As Boolean
        Return LicenceServer.ManualUnlock(sKey)
    End Function

    ''' <summary>
    ''' Buys a licence from the store; a paid purchase still has to be activated by the server.
    ''' </summary>
    Public Function DoPurchase(ByRef sKey As String) As Boolean
        If Not Store.Purchase(cProduct) Then Return False
        sKey = ReadLicense(gIID)
        Return LicenceServer.Activate(sKey, gIID)
    End Function

    ''' <summary>
    ''' Records the first day on first use and gives the days left of cTrialDays; expired once
    ''' they are used up, or when the first day can't be stored, isn't a whole-day serial or lies in the future.
    ''' </summary>
    Public Function TrialExpired(ByRef iDaysLeft As Short) As Boolean
        Dim lToday As Integer = CInt(Today.ToOADate())
        Dim sFirst As String = ReadFromKey("IDT")
        iDaysLeft = 0
        If Trim(sFirst) = "" Then
            sFirst = CStr(lToday)
            If Not WriteToIni("IDT", sFirst) Then Return True
        End If
        Dim lFirst As Integer
        If Not Integer.TryParse(sFirst, lFirst) OrElse lFirst > lToday Then Return True
        iDaysLeft = CShort(Math.Max(-1, cTrialDays - (lToday - CLng(lFirst))))
        Return iDaysLeft < 0
    End Function

End Module
