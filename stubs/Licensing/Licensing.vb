' Stand-ins for the licence server and the store that ProScript's registration asks. The licence
' server refuses every key, activation and manual unlock; the store answers unpaid unless a test
' sets Paid itself. Neither can be reached from here.
Namespace Licensing

    Public NotInheritable Class LicenceServer

        Public Shared Function Validate(ByVal key As String, ByVal installId As String) As Boolean
            Return False
        End Function

        Public Shared Function Activate(ByVal key As String, ByVal installId As String) As Boolean
            Return False
        End Function

        Public Shared Function ManualUnlock(ByVal key As String) As Boolean
            Return False
        End Function

    End Class

    Public NotInheritable Class Store

        ''' <summary>
        ''' Only a test sets this; the product never does.
        ''' </summary>
        Public Shared Paid As Boolean = False

        Public Shared Function Purchase(ByVal product As String) As Boolean
            Return Paid
        End Function

    End Class

End Namespace
