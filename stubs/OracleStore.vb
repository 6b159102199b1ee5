' Stand-in for the Oracle server, which can't be had here: a small file store, one DataSet XML
' file, named by the connection's Data Source. Every part that is handed the program's
' OracleConnection reads the same loaded DataSet through it; no Oracle client call is made.
Imports System.Data.OracleClient

Namespace clsCommDB

    Public Module OracleStore

        Private mdicStore As New Dictionary(Of String, DataSet)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The store behind a connection, read once from its file; Nothing when none.</summary>
        Public Function Tables(ByVal cnnMate As OracleConnection) As DataSet
            If cnnMate Is Nothing OrElse cnnMate.DataSource = "" Then Return Nothing
            Dim dst As DataSet = Nothing
            If mdicStore.TryGetValue(cnnMate.DataSource, dst) Then Return dst
            Return Open(cnnMate)
        End Function

        ''' <summary>Reads the store's file afresh; Nothing when there is no such file.</summary>
        Public Function Open(ByVal cnnMate As OracleConnection) As DataSet
            If Not IO.File.Exists(cnnMate.DataSource) Then Return Nothing
            Dim dst As New DataSet
            dst.ReadXml(cnnMate.DataSource)
            mdicStore(cnnMate.DataSource) = dst
            Return dst
        End Function

        ''' <summary>One table of the store; Nothing when the store or the table is missing.</summary>
        Public Function Table(ByVal cnnMate As OracleConnection, ByVal strName As String) As DataTable
            Dim dst As DataSet = Tables(cnnMate)
            If dst Is Nothing OrElse Not dst.Tables.Contains(strName) Then Return Nothing
            Return dst.Tables(strName)
        End Function

        ''' <summary>Writes the store back to its file.</summary>
        Public Sub Save(ByVal cnnMate As OracleConnection)
            Tables(cnnMate).WriteXml(cnnMate.DataSource)
        End Sub

    End Module

End Namespace
