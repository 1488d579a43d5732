' Stand-in for dotNetDataConnection5, an outside library that can't be had here (see README.md).
' Access/Jet can't run here, so the "Access database" at the given path is a DataSet XML file
' with its schema, read on connect and written back by Recordset.Update.
Imports System.Text.RegularExpressions

Namespace dotNetDataConnection5
    Public Class clsGsConn5
        Private mPath As String
        Private mData As DataSet

        Public Sub ConnectADO_Access(ByVal argPath As String)
            mData = New DataSet()
            mData.ReadXml(argPath, XmlReadMode.ReadSchema)
            mPath = argPath
        End Sub

        ''' <summary>
        ''' Reads "SELECT * FROM table WHERE condition" and gives the table's rows that meet the
        ''' condition. Nothing when the table is missing or the SQL can't be read.
        ''' </summary>
        Public Function GetRecordset(ByVal argSql As String) As ADODB.Recordset
            Dim mMatch As Match = Regex.Match(argSql, "^\s*SELECT\s+\*\s+FROM\s+(\w+)\s+WHERE\s+(.+)$", RegexOptions.IgnoreCase)
            If Not mMatch.Success OrElse Not mData.Tables.Contains(mMatch.Groups(1).Value) Then Return Nothing
            Dim mTable As DataTable = mData.Tables(mMatch.Groups(1).Value)
            Try
                Return New ADODB.Recordset(mTable, mTable.Select(mMatch.Groups(2).Value), AddressOf Save)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Sub Save()
            mData.AcceptChanges()
            mData.WriteXml(mPath, XmlWriteMode.WriteSchema)
        End Sub
    End Class
End Namespace
