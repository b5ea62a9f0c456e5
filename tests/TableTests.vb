''' <summary>
''' Runs the same add, find, change and remove sequence against each of the four typed tables, plus
''' one check on the key and text-length rules. Each sequence adds two rows through the
''' many-argument Add method and expects keys 0 and 1. It then finds the second row by key and
''' compares every typed property, listed in the order the Add method takes them. A third row is
''' built with New…Row and expected under key 2. Finally a field is edited through the found row and
''' the first row is removed, after which Find on key 0 should return Nothing and two rows should
''' remain.
''' </summary>
Public Class TableTests

    <Fact>
    Public Sub Alumnos_AddFindChangeRemove()
        Dim table = New DataSet21().T_Alumnos
        Dim ana = table.AddT_AlumnosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "Marta Díaz", "2026-03-02")
        Dim luis = table.AddT_AlumnosRow("2025", "Luis Gómez", "RNE-002", "Básica", "8", "B", "Pedro Sosa", "2026-03-03")
        ' Keys are generated by the table rather than passed in, starting at 0 and rising by 1.
        Assert.Equal({0, 1}, {ana.No_Registro, luis.No_Registro})
        Dim found = table.FindByNo_Registro(1)
        Assert.Same(luis, found)
        ' Values are listed in the same order as the Add arguments, so a swapped column shows up
        ' as a mismatch here.
        Assert.Equal({"2025", "Luis Gómez", "RNE-002", "Básica", "8", "B", "Pedro Sosa", "2026-03-03"},
                     {found.Anio_Electivo, found.Nombre_del_Alumno, found.RNE_del_Alumno, found.Modalidad, found.Curso, found.Seccion, found.Registrado_por, found.Fecha_de_Registro})
        ' This builds a row with only the name set; once it is added through the row overload, it
        ' is expected to be found under key 2.
        Dim sofia = table.NewT_AlumnosRow()
        sofia.Nombre_del_Alumno = "Sofía Luna"
        table.AddT_AlumnosRow(sofia)
        Assert.Equal("Sofía Luna", table.FindByNo_Registro(2).Nombre_del_Alumno)
        ' found is the same object as luis, so the change is made on the live row and Find sees it
        ' without any AcceptChanges.
        found.Curso = "9"
        Assert.Equal("9", table.FindByNo_Registro(1).Curso)
        ' Removing by row takes it out of the table, so its key no longer resolves and the count
        ' falls from three to two.
        table.RemoveT_AlumnosRow(ana)
        Assert.Null(table.FindByNo_Registro(0))
        Assert.Equal(2, table.Count)
    End Sub

    <Fact>
    Public Sub Inventario_AddFindChangeRemove()
        Dim table = New DataSet21().T_Inventario
        Dim algebra = table.AddT_InventarioRow("2026", "Álgebra I", "A. Baldor", "Norma", "30", "Matemática", "MAT-101", "Bachillerato", "1", "A", "Marta Díaz", "2026-02-20")
        Dim lengua = table.AddT_InventarioRow("2025", "Lengua 8", "R. Silva", "Santillana", "12", "Lenguaje", "LEN-208", "Básica", "8", "B", "Pedro Sosa", "2026-02-21")
        Assert.Equal({0, 1}, {algebra.No_Registro, lengua.No_Registro})
        Dim found = table.FindByNo_Registro(1)
        Assert.Same(lengua, found)
        Assert.Equal({"2025", "Lengua 8", "R. Silva", "Santillana", "12", "Lenguaje", "LEN-208", "Básica", "8", "B", "Pedro Sosa", "2026-02-21"},
                     {found.Anio_Electivo, found.Nombre_del_Libro, found.Nombre_del_Autor, found.Editorial, found.Cantidad, found.Materia, found.Codigo_del_Libro, found.Modalidad, found.Curso, found.Seccion, found.Registrado_por, found.Fecha_de_Registro})
        Dim fisica = table.NewT_InventarioRow()
        fisica.Nombre_del_Libro = "Física"
        table.AddT_InventarioRow(fisica)
        Assert.Equal("Física", table.FindByNo_Registro(2).Nombre_del_Libro)
        ' Cantidad is a string column, so the quantity is stored and compared as text.
        found.Cantidad = "11"
        Assert.Equal("11", table.FindByNo_Registro(1).Cantidad)
        table.RemoveT_InventarioRow(algebra)
        Assert.Null(table.FindByNo_Registro(0))
        Assert.Equal(2, table.Count)
    End Sub

    <Fact>
    Public Sub Prestamos_AddFindChangeRemove()
        Dim table = New DataSet21().T_Prestamos
        Dim first = table.AddT_PrestamosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-03-10")
        Dim second = table.AddT_PrestamosRow("2025", "Luis Gómez", "RNE-002", "Básica", "8", "B", "LEN-208", "Lengua 8", "R. Silva", "Santillana", "Lenguaje", "Pedro Sosa", "2026-03-11")
        Assert.Equal({0, 1}, {first.No_Prestamo, second.No_Prestamo})
        Dim found = table.FindByNo_Prestamo(1)
        Assert.Same(second, found)
        Assert.Equal({"2025", "Luis Gómez", "RNE-002", "Básica", "8", "B", "LEN-208", "Lengua 8", "R. Silva", "Santillana", "Lenguaje", "Pedro Sosa", "2026-03-11"},
                     {found.Anio_Electivo, found.Nombre_del_Alumno, found.RNE_del_Alumno, found.Modalidad, found.Curso, found.Seccion, found.Codigo_del_Libro, found.Nombre_del_Libro, found.Nombre_del_Autor, found.Editorial, found.Materia, found.Entregado_por, found.Fecha_de_Prestamo})
        Dim third = table.NewT_PrestamosRow()
        third.Nombre_del_Alumno = "Sofía Luna"
        table.AddT_PrestamosRow(third)
        Assert.Equal("Sofía Luna", table.FindByNo_Prestamo(2).Nombre_del_Alumno)
        ' The loan date is held as a string, so the new value reads back exactly as written.
        found.Fecha_de_Prestamo = "2026-03-12"
        Assert.Equal("2026-03-12", table.FindByNo_Prestamo(1).Fecha_de_Prestamo)
        table.RemoveT_PrestamosRow(first)
        Assert.Null(table.FindByNo_Prestamo(0))
        Assert.Equal(2, table.Count)
    End Sub

    <Fact>
    Public Sub Entregas_AddFindChangeRemove()
        Dim table = New DataSet21().T_Entregas
        Dim first = table.AddT_EntregasRow("2026", "Ana Pérez", "Bachillerato", "1", "A", "RNE-001", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-11-30")
        Dim second = table.AddT_EntregasRow("2025", "Luis Gómez", "Básica", "8", "B", "RNE-002", "LEN-208", "Lengua 8", "R. Silva", "Santillana", "Lenguaje", "Pedro Sosa", "2026-12-01")
        Assert.Equal({0, 1}, {first.No_Entrega, second.No_Entrega})
        Dim found = table.FindByNo_Entrega(1)
        Assert.Same(second, found)
        ' In the delivery table the RNE column comes after Seccion, unlike in Prestamos, so the
        ' expected values follow that order.
        Assert.Equal({"2025", "Luis Gómez", "Básica", "8", "B", "RNE-002", "LEN-208", "Lengua 8", "R. Silva", "Santillana", "Lenguaje", "Pedro Sosa", "2026-12-01"},
                     {found.Anio_Electivo, found.Nombre_del_Alumno, found.Modalidad, found.Curso, found.Seccion, found.RNE_del_Alumno, found.Codigo_del_Libro, found.Nombre_del_Libro, found.Nombre_del_Autor, found.Editorial, found.Materia, found.Recibido_por, found.Fecha_de_Entrega})
        Dim third = table.NewT_EntregasRow()
        third.Nombre_del_Alumno = "Sofía Luna"
        table.AddT_EntregasRow(third)
        Assert.Equal("Sofía Luna", table.FindByNo_Entrega(2).Nombre_del_Alumno)
        found.Recibido_por = "Ana Torres"
        Assert.Equal("Ana Torres", table.FindByNo_Entrega(1).Recibido_por)
        table.RemoveT_EntregasRow(first)
        Assert.Null(table.FindByNo_Entrega(0))
        Assert.Equal(2, table.Count)
    End Sub

    <Fact>
    Public Sub KeyColumnIsReadOnly_AndTextOver255IsRefused()
        Dim row = Sample.Filled().T_Prestamos.FindByNo_Prestamo(0)
        ' The key column is expected to be read-only, so setting it throws.
        Assert.Throws(Of ReadOnlyException)(Sub() row.No_Prestamo = 7)
        ' A 256-character value goes one over the column's expected limit of 255 and throws; the
        ' next line shows that exactly 255 characters is still accepted.
        Assert.Throws(Of ArgumentException)(Sub() row.Nombre_del_Libro = New String("x"c, 256))
        row.Nombre_del_Libro = New String("x"c, 255)
        Assert.Equal(255, row.Nombre_del_Libro.Length)
    End Sub

End Class
