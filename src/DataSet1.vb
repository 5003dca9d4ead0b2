''' <summary>
''' The data the reports print: DataTable1 holds one row per listed member (Name, Type, Group) and
''' Report_Info the report's heading (Report_Type).
''' </summary>
Public Class DataSet1
    Inherits DataSet

    Public ReadOnly Property DataTable1 As New DataTable("DataTable1")
    Public ReadOnly Property Report_Info As New DataTable("Report_Info")

    Public Sub New()
        DataSetName = "DataSet1"
        DataTable1.Columns.Add("Name")
        DataTable1.Columns.Add("Type")
        DataTable1.Columns.Add("Group")
        Report_Info.Columns.Add("Report_Type")
        Tables.Add(DataTable1)
        Tables.Add(Report_Info)
    End Sub
End Class
