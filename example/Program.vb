' Records one student, book, loan and delivery, saves them as XML and reads them back.
Module Program

    ''' <summary>
    ''' Builds a filled DataSet21 in memory, saves it, then loads it into a fresh instance to show
    ''' the data survives the round trip.
    ''' </summary>
    Sub Main(args As String())
        ' The first command-line argument picks the XML file when given; otherwise a fixed file
        ' name in the working directory is used.
        Dim file = If(args.Length > 0, args(0), "biblioteca.xml")
        Dim ds As New DataSet21()
        ds.T_Alumnos.AddT_AlumnosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "Marta Díaz", "2026-03-02")
        ds.T_Inventario.AddT_InventarioRow("2026", "Álgebra I", "A. Baldor", "Norma", "30", "Matemática", "MAT-101", "Bachillerato", "1", "A", "Marta Díaz", "2026-02-20")
        ' The loan row is kept so its generated No_Prestamo can be looked up again after the file
        ' is reloaded.
        Dim loan = ds.T_Prestamos.AddT_PrestamosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-03-10")
        ds.T_Entregas.AddT_EntregasRow("2026", "Ana Pérez", "Bachillerato", "1", "A", "RNE-001", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-11-30")
        ' Written with no mode argument, so only data goes to the file and reading it back relies
        ' on the schema DataSet21 already defines.
        ds.WriteXml(file)

        Dim loaded As New DataSet21()
        loaded.ReadXml(file)
        For Each table As DataTable In loaded.Tables
            Console.WriteLine(table.TableName & ": " & table.Rows.Count)
        Next
        ' The key matches the reloaded row because key column values are written to the file along
        ' with the other data.
        Dim found = loaded.T_Prestamos.FindByNo_Prestamo(loan.No_Prestamo)
        Console.WriteLine("Préstamo " & found.No_Prestamo & ": " & found.Nombre_del_Libro & " a " & found.Nombre_del_Alumno & ", " & found.Fecha_de_Prestamo)
    End Sub

End Module
