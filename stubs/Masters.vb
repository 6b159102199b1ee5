' Stand-in for the suite's master-access libraries clsSYSTM, clsTENPO, clsBUMON, clsTANTO and
' frmMASTER_GET. Only the members SK2551 uses; the system record is read from the file store.
Imports System.Data.OracleClient

Namespace clsSYSTM

    Public Class mclsSYSTM
        Public Structure SYSTM_Data
            Public mintKAISYA As Integer
            ''' <summary>Fiscal start month.</summary>
            Public mintHAJIME As Integer
            ''' <summary>Closing day.</summary>
            Public mintSIME As Integer
        End Structure

        Public mcnnMate As OracleConnection
        Public mudtSYSTM(0) As SYSTM_Data

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the system record of company mudtSYSTM(0).mintKAISYA; False when none.</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtbSystm As DataTable = clsCommDB.OracleStore.Table(mcnnMate, "SYSTM_MST")
            If dtbSystm Is Nothing Then Return False
            For Each drw As DataRow In dtbSystm.Rows
                If CInt(drw("KAISYA")) = mudtSYSTM(0).mintKAISYA Then
                    mudtSYSTM(0).mintHAJIME = CInt(drw("HAJIME"))
                    mudtSYSTM(0).mintSIME = CInt(drw("SIME"))
                    Return True
                End If
            Next
            Return False
        End Function
    End Class

End Namespace

Namespace clsTENPO
    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleConnection
    End Class
End Namespace
