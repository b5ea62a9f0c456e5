''' <summary>
''' Checks single typed rows. A missing field is expected to report null through the Is…Null and
''' Set…Null pairs and to throw when read. The typed row events are expected to fire in order, each
''' carrying its action and the same row object.
''' </summary>
Public Class RowTests

    <Fact>
    Public Sub EmptyField_IsNullSetNull_AndReadingItThrows()
        Dim table = New DataSet21().T_Inventario
        ' Nothing is passed for the quantity, which is expected to leave that field null rather
        ' than holding an empty string.
        Dim row = table.AddT_InventarioRow("2026", "Álgebra I", "A. Baldor", "Norma", Nothing, "Matemática", "MAT-101", "Bachillerato", "1", "A", "Marta Díaz", "2026-02-20")
        Assert.True(row.IsCantidadNull())
        Assert.False(row.IsEditorialNull())
        row.SetEditorialNull()
        Assert.True(row.IsEditorialNull())
        ' The exception message is expected to name both the column and the table, each in quotes.
        Dim ex = Assert.Throws(Of StrongTypingException)(Function() row.Editorial)
        Assert.Contains("'Editorial'", ex.Message)
        Assert.Contains("'T_Inventario'", ex.Message)
        row.Editorial = "Norma"
        Assert.False(row.IsEditorialNull())
    End Sub

    <Fact>
    Public Sub TypedEvents_CarryTheRowAndTheAction()
        Dim table = New DataSet21().T_Alumnos
        Dim seen As New List(Of (Name As String, Action As DataRowAction, Row As DataSet21.T_AlumnosRow))
        AddHandler table.T_AlumnosRowChanging, Sub(s, e) seen.Add(("Changing", e.Action, e.Row))
        AddHandler table.T_AlumnosRowChanged, Sub(s, e) seen.Add(("Changed", e.Action, e.Row))
        AddHandler table.T_AlumnosRowDeleting, Sub(s, e) seen.Add(("Deleting", e.Action, e.Row))
        AddHandler table.T_AlumnosRowDeleted, Sub(s, e) seen.Add(("Deleted", e.Action, e.Row))
        Dim row = table.AddT_AlumnosRow("2026", "Ana Pérez", "RNE-001", "Bachillerato", "1", "A", "Marta Díaz", "2026-03-02")
        ' AcceptChanges raises its own Commit pair of events, which the expected list below places
        ' between the Add pair and the Change pair.
        table.AcceptChanges()
        row.Curso = "2"
        row.Delete()
        Assert.Equal({"Changing Add", "Changed Add", "Changing Commit", "Changed Commit", "Changing Change", "Changed Change", "Deleting Delete", "Deleted Delete"},
                     seen.Select(Function(x) x.Name & " " & x.Action.ToString()))
        Assert.All(seen, Sub(x) Assert.Same(row, x.Row))
    End Sub

End Class
