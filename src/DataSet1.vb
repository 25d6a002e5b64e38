''' <summary>
''' The readings of a download, a filter and an opened CSV file. Each table holds the columns
''' Sample, Origin GMT, Destination GMT, C, F and K.
''' </summary>
Public Class DataSet1
    Inherits DataSet

    Public ReadOnly Property DataTable1 As ReadingTable
    Public ReadOnly Property FilterTable As ReadingTable
    Public ReadOnly Property CSVTable As ReadingTable

    Public Sub New()
        DataSetName = "DataSet1"
        DataTable1 = New ReadingTable("DataTable1")
        FilterTable = New ReadingTable("FilterTable")
        CSVTable = New ReadingTable("CSVTable")
        Tables.AddRange(New DataTable() {DataTable1, FilterTable, CSVTable})
    End Sub

    Public Class ReadingTable
        Inherits DataTable

        Public Sub New(ByVal name As String)
            MyBase.New(name)
            Columns.Add("Sample", GetType(Int64))
            Columns.Add("Origin GMT", GetType(DateTime))
            Columns.Add("Destination GMT", GetType(DateTime))
            Columns.Add("C", GetType(Single))
            Columns.Add("F", GetType(Single))
            Columns.Add("K", GetType(Single))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property
    End Class
End Class
