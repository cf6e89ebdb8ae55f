''' <summary>
''' The map's overlays as a typed DataSet: table OverlaysTable, one row an overlay.
''' </summary>
Public Class OverlaysDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's only table. It is created with the DataSet, added to Tables by the constructor
    ''' and, being ReadOnly, never replaced.
    ''' </summary>
    Public ReadOnly OverlaysTable As New OverlaysTableDataTable

    Public Sub New()
        DataSetName = "OverlaysDataSet"
        Tables.Add(OverlaysTable)
    End Sub

    Public Class OverlaysTableDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("OverlaysTable")
            ' The row properties below read and write these columns by these exact names, so
            ' renaming a column means changing both places.
            Columns.Add("Status", GetType(String))
            Columns.Add("Name", GetType(String))
            Columns.Add("DatasetID", GetType(Integer))
        End Sub

        Public Function NewOverlaysTableRow() As OverlaysTableRow
            ' NewRow builds its row through NewRowFromBuilder below, which returns an
            ' OverlaysTableRow, so this cast holds. The row is not in Rows until
            ' AddOverlaysTableRow adds it.
            Return CType(NewRow(), OverlaysTableRow)
        End Function

        Public Sub AddOverlaysTableRow(ByVal row As OverlaysTableRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New OverlaysTableRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(OverlaysTableRow)
        End Function
    End Class

    Public Class OverlaysTableRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property Status() As String
            Get
                ' A new row holds DBNull in each of these columns, and CStr or CInt of DBNull
                ' throws, so set Status, Name and DatasetID before reading them.
                Return CStr(Me("Status"))
            End Get
            Set(ByVal value As String)
                Me("Status") = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CStr(Me("Name"))
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property

        Public Property DatasetID() As Integer
            Get
                Return CInt(Me("DatasetID"))
            End Get
            Set(ByVal value As Integer)
                Me("DatasetID") = value
            End Set
        End Property
    End Class

End Class
