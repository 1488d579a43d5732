' Stand-in for ActiveX Data Objects (ADODB), which is COM and can't be had here (see README.md).
' Only the members msavl uses: a Recordset over DataRows of a System.Data DataTable.
Namespace ADODB
    Public Class Recordset
        Private ReadOnly mTable As DataTable
        Private ReadOnly mSave As Action
        Private mRow As DataRow

        Friend Sub New(ByVal argTable As DataTable, ByVal argRows() As DataRow, ByVal argSave As Action)
            mTable = argTable
            mSave = argSave
            If argRows.Length > 0 Then mRow = argRows(0)
        End Sub

        ' True when there is no current record.
        Public ReadOnly Property EOF() As Boolean
            Get
                Return mRow Is Nothing
            End Get
        End Property

        ' Starts a new record; it joins the table on Update.
        Public Sub AddNew()
            mRow = mTable.NewRow()
        End Sub

        Default Public ReadOnly Property Item(ByVal argName As String) As Field
            Get
                Return New Field(mRow, argName)
            End Get
        End Property

        ' Saves the current record and writes the database back.
        Public Sub Update()
            If mRow.RowState = DataRowState.Detached Then mTable.Rows.Add(mRow)
            mSave()
        End Sub

        ' Releases the current record.
        Public Sub Close()
            mRow = Nothing
        End Sub
    End Class

    Public Class Field
        Private ReadOnly mRow As DataRow
        Private ReadOnly mName As String

        Friend Sub New(ByVal argRow As DataRow, ByVal argName As String)
            mRow = argRow
            mName = argName
        End Sub

        Public Property Value() As Object
            Get
                Return mRow(mName)
            End Get
            Set(ByVal argValue As Object)
                mRow(mName) = argValue
            End Set
        End Property
    End Class
End Namespace
