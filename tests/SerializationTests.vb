''' <summary>
''' Round-trips the sample data in several ways and checks that nothing is lost. The whole DataSet21
''' goes through an XML file written with its schema. XmlSerializer and BinaryFormatter are each
''' tried on the whole DataSet21 and on a lone typed table. For the whole set, both
''' SchemaSerializationMode values are run. Results are checked with Sample.AssertSameRows or by key
''' lookups, and a further test checks that the typed schema is added to a schema set only once.
''' </summary>
Public Class SerializationTests

    <Fact>
    Public Sub XmlFile_WithSchema_ReadsBackTypedRows()
        Dim ds = Sample.Filled()
        ' GetTempFileName creates an empty file, so the Finally block deletes it whether or not
        ' the assertions pass.
        Dim file = Path.GetTempFileName()
        Try
            ' WriteSchema puts an inline schema ahead of the data in the same file.
            ds.WriteXml(file, XmlWriteMode.WriteSchema)
            Dim loaded As New DataSet21()
            loaded.ReadXml(file)
            Sample.AssertSameRows(ds, loaded)
            ' The reloaded table has keys 0 and 1, so numbering is expected to go on at 2 rather
            ' than restart.
            Assert.Equal(2, loaded.T_Alumnos.AddT_AlumnosRow("2026", "Sofía Luna", "RNE-003", "Básica", "7", "C", "Marta Díaz", "2026-03-04").No_Registro)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Theory>
    <InlineData(SchemaSerializationMode.IncludeSchema)>
    <InlineData(SchemaSerializationMode.ExcludeSchema)>
    Public Sub XmlSerializer_RoundTripsTheDataSet(mode As SchemaSerializationMode)
        Dim ds = Sample.Filled()
        ds.SchemaSerializationMode = mode
        Dim serializer As New XmlSerializer(GetType(DataSet21))
        Dim text As New StringWriter()
        serializer.Serialize(text, ds)
        Sample.AssertSameRows(ds, CType(serializer.Deserialize(New StringReader(text.ToString())), DataSet21))
    End Sub

    <Fact>
    Public Sub TypedDataSetSchema_IsAddedOnce()
        Dim schemas As New XmlSchemaSet()
        DataSet21.GetTypedDataSetSchema(schemas)
        ' The method is called twice on one set, and the count of 1 shows the repeated call does
        ' not add the schema again.
        DataSet21.GetTypedDataSetSchema(schemas)
        Assert.Equal(1, schemas.Count)
    End Sub

    <Fact>
    Public Sub XmlSerializer_RoundTripsALoneTypedTable()
        Dim table As New DataSet21.T_PrestamosDataTable()
        table.AddT_PrestamosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "MAT-101", "Álgebra I", "A. Baldor", "Norma", "Matemática", "Jorge Ruiz", "2026-03-10")
        table.AddT_PrestamosRow("2025", "Luis Gómez", "RNE-002", "Básica", "8", "B", "LEN-208", "Lengua 8", "R. Silva", "Santillana", "Lenguaje", "Pedro Sosa", "2026-03-11")
        Dim serializer As New XmlSerializer(GetType(DataSet21.T_PrestamosDataTable))
        Dim text As New StringWriter()
        serializer.Serialize(text, table)
        Dim back = CType(serializer.Deserialize(New StringReader(text.ToString())), DataSet21.T_PrestamosDataTable)
        Assert.Equal(2, back.Count)
        Assert.Equal("Ana Pérez", back.FindByNo_Prestamo(0).Nombre_del_Alumno)
        Assert.Equal("Lengua 8", back.FindByNo_Prestamo(1).Nombre_del_Libro)
    End Sub

    Private Shared Function ThroughFormatter(value As Object) As Object
        Dim formatter As New BinaryFormatter()
        Using stream As New MemoryStream()
            formatter.Serialize(stream, value)
            ' The stream is rewound so Deserialize reads from the start of what Serialize just
            ' wrote.
            stream.Position = 0
            Return formatter.Deserialize(stream)
        End Using
    End Function

    <Theory>
    <InlineData(SchemaSerializationMode.IncludeSchema)>
    <InlineData(SchemaSerializationMode.ExcludeSchema)>
    Public Sub Formatter_RoundTripsTheDataSet(mode As SchemaSerializationMode)
        Dim ds = Sample.Filled()
        ds.SchemaSerializationMode = mode
        Sample.AssertSameRows(ds, Assert.IsType(Of DataSet21)(ThroughFormatter(ds)))
    End Sub

    <Fact>
    Public Sub Formatter_RoundTripsALoneTypedTable()
        Dim back = Assert.IsType(Of DataSet21.T_EntregasDataTable)(ThroughFormatter(Sample.Filled().T_Entregas))
        Assert.Equal("Jorge Ruiz", back.FindByNo_Entrega(0).Recibido_por)
    End Sub

End Class
