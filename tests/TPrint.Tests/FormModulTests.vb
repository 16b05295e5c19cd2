Imports System.Data.SQLite

Public Class FormModulTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own database file in the temp folder, so instances never share
    ''' rows, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly dbPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "formmodul-" & Guid.NewGuid().ToString("N") & ".sqlite")

    Public Sub New()
        Using connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
            connection.Open()
            ' Rows 1 and 2 share smallName 'Труба', so a filter on it matches exactly two rows.
            ' Row 1 fills every column, so the catalogue-order read has a full record to check.
            Using command As New SQLiteCommand("CREATE TABLE elements(id INTEGER PRIMARY KEY, fullName TEXT, gost TEXT, massa REAL, edinica TEXT, diam REAL, smallName TEXT, prim TEXT);
                INSERT INTO elements VALUES (1, 'Труба 100', 'ГОСТ 1', 12.5, 'м', 100, 'Труба', 'п1'), (2, 'Труба 150', 'ГОСТ 1', 20, 'м', 150, 'Труба', NULL), (3, 'Отвод 90', 'ГОСТ 2', 3, 'шт', 100, 'Отвод', NULL);", connection)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GetDBList_ReadsTheColumnWithOrWithoutTheId()
        ' With the last argument True, each value is followed by " ID: " and the row id. With
        ' False, the value comes back bare.
        Assert.Equal({"Труба 100 ID: 1", "Труба 150 ID: 2"}, FormModul.GetDBList(dbPath, "fullName", "smallName = 'Труба'", True))
        ' The REAL diameter 150 is returned as "150", with no decimal part.
        Assert.Equal({"150"}, FormModul.GetDBList(dbPath, "diam", "id = 2", False))
    End Sub

    <Fact>
    Public Sub GetDBTableToList_ReadsTheRecordInCatalogueOrder()
        ' The columns after id come back in table order, and the REAL 12.5 is rendered with a
        ' point as "12.5".
        Assert.Equal({"Труба 100", "ГОСТ 1", "12.5", "м", "100", "Труба", "п1"}, FormModul.GetDBTableToList(dbPath, 1))
    End Sub

    <Fact>
    Public Sub Errors_AreShownAndWhatWasGatheredIsReturned()
        Using dialogs As New Dialogs()
            ' An unknown column and an id with no row each show one message and return an empty
            ' list instead of throwing.
            Assert.Empty(FormModul.GetDBList(dbPath, "fullName", "noSuchColumn = 1", True))
            Assert.Empty(FormModul.GetDBTableToList(dbPath, 99))
            Assert.Equal(2, dialogs.Texts.Count)
            Assert.All(dialogs.Texts, Sub(t) Assert.StartsWith("Ошибка: ", t))
        End Using
    End Sub

    <Fact>
    Public Sub GenerateString_IsOfLettersAndDigits_WithinTheLengths()
        Dim text = FormModul.GenerateString(5, 9)
        ' The upper length is exclusive: GenerateString(5, 9) yields lengths 5 through 8.
        Assert.InRange(text.Length, 5, 8)
        Assert.Matches("^[a-zA-Z0-9]+$", text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled connections keep the file open, so the pools are cleared before File.Delete.
        SQLiteConnection.ClearAllPools()
        IO.File.Delete(dbPath)
    End Sub
End Class
