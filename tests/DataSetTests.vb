''' <summary>
''' Checks DataSet21 as a whole. Clone is expected to give an empty instance that is still typed and
''' keeps the schema serialization mode, and Copy is expected to keep every row. Removing a table is
''' expected to leave its typed property returning Nothing while the other properties still match
''' Tables.
''' </summary>
Public Class DataSetTests

    <Fact>
    Public Sub Clone_IsEmptyAndTyped_Copy_KeepsRows()
        Dim ds = Sample.Filled()
        ' A non-default mode is set so the check on the clone shows the mode is carried over.
        ds.SchemaSerializationMode = SchemaSerializationMode.ExcludeSchema
        Dim clone = Assert.IsType(Of DataSet21)(ds.Clone())
        Assert.Equal(SchemaSerializationMode.ExcludeSchema, clone.SchemaSerializationMode)
        Assert.Equal(0, clone.T_Alumnos.Count + clone.T_Inventario.Count + clone.T_Prestamos.Count + clone.T_Entregas.Count)
        Dim row = clone.T_Prestamos.AddT_PrestamosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-03-10")
        Assert.Same(row, clone.T_Prestamos.FindByNo_Prestamo(row.No_Prestamo))

        Sample.AssertSameRows(ds, Assert.IsType(Of DataSet21)(ds.Copy()))
        Dim tableCopy = Assert.IsType(Of DataSet21.T_AlumnosDataTable)(ds.T_Alumnos.Copy())
        Assert.Equal("Ana Pérez", tableCopy.FindByNo_Registro(0).Nombre_del_Alumno)
        ' The copied table already holds keys 0 and 1, so its next generated key is expected to be
        ' 2.
        Assert.Equal(2, tableCopy.AddT_AlumnosRow("2026", "Sofía Luna", "RNE-003", "Básica", "7", "C", "Marta Díaz", "2026-03-04").No_Registro)
    End Sub

    <Fact>
    Public Sub RemovingATable_KeepsTheTypedPropertiesInStep()
        Dim ds As New DataSet21()
        ds.Tables.Remove("T_Entregas")
        Assert.Null(ds.T_Entregas)
        Assert.Same(ds.Tables("T_Prestamos"), ds.T_Prestamos)
    End Sub

End Class
