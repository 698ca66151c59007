Imports System.Configuration

''' <summary>
''' Example of the DAL: OracleHelper creates a table, inserts with parameters and reads back, then a
''' failing call shows where Log writes the error.
''' </summary>
Module Program

    Sub Main()
        Dim unused As New Log.Log(AppDomain.CurrentDomain.BaseDirectory, "example.log")
        Dim helper As New DAL.OracleHelper(ConfigurationManager.AppSettings("DalConnection"))

        helper.InsUpdtDel("DROP TABLE IF EXISTS example_products")
        helper.InsUpdtDel("CREATE TABLE example_products (part_no varchar(10) PRIMARY KEY, description varchar(40), price numeric(10,2))")
        For Each product In {New Object() {"P-1001", "Copper pipe 15mm", 12.5D}, New Object() {"P-1002", "Brass washer", 0.33D}}
            Dim params() As OracleParameter = {New OracleParameter("part", product(0)), New OracleParameter("description", product(1)), New OracleParameter("price", product(2))}
            helper.InsUpdtDel("INSERT INTO example_products VALUES (:part, :description, :price)", CommandType.Text, params)
        Next

        For Each row As DataRow In helper.GetDatatable("SELECT * FROM example_products ORDER BY part_no").Rows
            Console.WriteLine("{0}  {1,-20} {2}", row("part_no"), row("description"), row("price"))
        Next
        Console.WriteLine("Products: " & helper.GetScalarValue("SELECT COUNT(*) FROM example_products").ToString())

        ' GetColumnMax's SQL uses SQL Server's ISNULL, so here it logs the error and returns 0.
        Console.WriteLine("GetColumnMax: " & helper.GetColumnMax("example_products", "price").ToString())
        Console.WriteLine("Error logged in " & (Log.Log.Path & "\" & Log.Log.FileName).Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

End Module
