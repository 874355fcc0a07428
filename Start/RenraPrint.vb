' 005's grid print: a database table in a grid, handed to the PrintGrid dialog as the
' import dialog does on Ctrl+P.
Imports System.Windows.Forms

Module RenraPrint
    ' printgrid <database.mdb> <table> [header=On All Page|On First Page] [lines=All|Vertical|Horizontal]
    '           [date=true] [selected=N-M]: the options are PrintGrid's properties; N-M selects rows
    '           (from 1) and sets PrintSelectedRows.
    Function Run(rest As String()) As Integer
        If rest.Length < 2 Then
            Console.WriteLine("usage: printgrid <database.mdb> <table> [header=..] [lines=..] [date=true] [selected=N-M]")
            Return 1
        End If
        Dim a = Options(rest.Skip(2))
        UseIndianDates()
        Dim db As New RenraVo.DataAccess.DBHelper("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.GetFullPath(rest(0)) & ";Persist Security Info=False", "System.Data.OleDb")
        Dim table = db.ExecuteDataTable("SELECT * FROM " & rest(1))
        Console.WriteLine(table.Rows.Count & " rows of " & rest(1))
        Dim grid As New DataGridView With {.AllowUserToAddRows = False, .BindingContext = New BindingContext(), .DataSource = table}
        Dim pg As New RenraVo.PrintGrid With {.PrintGridControl = grid, .PrintDate = a.ContainsKey("date") AndAlso CBool(a("date")),
            .ColumnHeader = If(a.ContainsKey("header"), a("header"), Nothing), .ShowGridLines = If(a.ContainsKey("lines"), a("lines"), Nothing)}
        If a.ContainsKey("selected") Then
            Dim r = a("selected").Split("-"c)
            For i = CInt(r(0)) To CInt(r(r.Length - 1))
                grid.Rows(i - 1).Selected = True
            Next
            pg.PrintSelectedRows = True
        End If
        Console.WriteLine("PrintGrid: " & pg.ShowDialog().ToString())
        Return 0
    End Function
End Module
