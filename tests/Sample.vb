' Made-up lending data shared by the tests, and the check that a copy of it kept every row.
Friend Module Sample

    ''' <summary>
    ''' Holds two students but one record in each other table, so Alumnos has keys 0 and 1 while the
    ''' other tables have only key 0, which AssertSameRows relies on.
    ''' </summary>
    Function Filled() As DataSet21
        Dim ds As New DataSet21()
        ds.T_Alumnos.AddT_AlumnosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "Marta Díaz", "2026-03-02")
        ds.T_Alumnos.AddT_AlumnosRow("2026", "Luis Gómez", "RNE-002", "Básica", "8", "B", "Marta Díaz", "2026-03-03")
        ds.T_Inventario.AddT_InventarioRow("2026", "Álgebra I", "A. Baldor", "Norma", "30", "Matemática", "MAT-101", "Bachillerato", "1", "A", "Marta Díaz", "2026-02-20")
        ds.T_Prestamos.AddT_PrestamosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-03-10")
        ds.T_Entregas.AddT_EntregasRow("2026", "Ana Pérez", "Bachillerato", "1", "A", "RNE-001", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-11-30")
        Return ds
    End Function

    Sub AssertSameRows(expected As DataSet21, actual As DataSet21)
        ' Tables are matched by name and rows by index, so a copy must keep the row order as well
        ' as the values.
        For Each table As DataTable In expected.Tables
            Dim other = actual.Tables(table.TableName)
            Assert.Equal(table.Rows.Count, other.Rows.Count)
            For i = 0 To table.Rows.Count - 1
                Assert.Equal(table.Rows(i).ItemArray, other.Rows(i).ItemArray)
            Next
        Next
        ' Beyond the raw values, these lookups check that each key lookup works in the copy and
        ' that one column of each table reads back through its typed property.
        Assert.Equal("Luis Gómez", actual.T_Alumnos.FindByNo_Registro(1).Nombre_del_Alumno)
        Assert.Equal("30", actual.T_Inventario.FindByNo_Registro(0).Cantidad)
        Assert.Equal("Jorge Ruiz", actual.T_Prestamos.FindByNo_Prestamo(0).Entregado_por)
        Assert.Equal("2026-11-30", actual.T_Entregas.FindByNo_Entrega(0).Fecha_de_Entrega)
    End Sub

End Module
