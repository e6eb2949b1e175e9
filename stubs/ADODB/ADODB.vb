' Stand-in for ADODB.Recordset of Microsoft ActiveX Data Objects (msado15.dll), which can't be had here.
' Only what frmWizard's unload uses: State, Close and Delete. Nothing here opens a recordset.
Namespace ADODB
    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Class Recordset
        Private m_State As ObjectStateEnum = ObjectStateEnum.adStateClosed

        Public ReadOnly Property State() As ObjectStateEnum
            Get
                Return m_State
            End Get
        End Property

        Public Sub Close()
            CheckOpen()
            m_State = ObjectStateEnum.adStateClosed
        End Sub

        ''' <summary>
        ''' Deletes the current record; as in ADO, a closed recordset raises error 3704.
        ''' </summary>
        Public Sub Delete()
            CheckOpen()
        End Sub

        Private Sub CheckOpen()
            If m_State = ObjectStateEnum.adStateClosed Then
                Err.Raise(3704, "ADODB.Recordset", "Operation is not allowed when the object is closed.")
            End If
        End Sub
    End Class
End Namespace
