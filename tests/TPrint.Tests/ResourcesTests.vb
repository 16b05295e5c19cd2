Imports System.Data.SQLite

Public Class ResourcesTests
    Implements IDisposable

    ''' <summary>
    ''' The catalogue sits next to the test assembly. The seed test deletes it there so that showing
    ''' UC_Montaj has to write it again.
    ''' </summary>
    Private ReadOnly seed As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "TRex_bd.sqlite")

    <Fact>
    Public Sub EveryWindow_FindsItsResources()
        ' Building each window loads its images from resources, so a resource that cannot be found
        ' shows up as a Nothing image.
        Using block As New F_Block(), text As New F_MT(), lines As New F_ULC(), refusal As New F_Error(), print As New F_Print(), sheets As New UC_Main(), montaj As New UC_Montaj()
            Assert.NotNull(block.picRamka.Image)
            Assert.NotNull(block.tsRefresh.Image)
            Assert.NotNull(text.tsCancel.Image)
            Assert.NotNull(lines.tsRegionPlyne.Image)
            Assert.NotNull(sheets.btnRight.Image)
            Assert.NotNull(montaj.tsSedit.Image)
            ' F_Print hosts a UC_Main as its first control.
            Assert.IsType(Of UC_Main)(print.Controls(0))
        End Using
    End Sub

    <Fact>
    Public Sub SeedCatalogue_IsWrittenWhenMissing_AndNeverOverwritten()
        Cad.Open()
        ' Pools are cleared first so that no pooled connection holds the file being deleted.
        SQLiteConnection.ClearAllPools()
        IO.File.Delete(seed)
        Using dialogs As New Dialogs()
            ' Showing UC_Montaj with no catalogue present writes the seed file, and it does so
            ' without any dialog.
            Cad.Shown(New UC_Montaj())
            Assert.Empty(dialogs.Texts)
        End Using
        Using connection As New SQLiteConnection($"Data Source={seed};Version=3;")
            connection.Open()
            Using command As New SQLiteCommand("SELECT group_concat(name) FROM sqlite_master WHERE type = 'table'", connection)
                ' The seed holds exactly the tables elements, uname and uzel.
                Assert.Equal("elements,uname,uzel", command.ExecuteScalar())
            End Using
            ' A row is added as a marker, so the second showing can prove it did not replace the
            ' file.
            Using command As New SQLiteCommand("INSERT INTO elements (fullName) VALUES ('kept')", connection)
                command.ExecuteNonQuery()
            End Using
        End Using
        Using dialogs As New Dialogs()
            Cad.Shown(New UC_Montaj())
            Assert.Empty(dialogs.Texts)
        End Using
        ' The marker comes back with id 1. So the seed's elements table was empty, and the
        ' existing file was kept.
        Assert.Equal({"kept ID: 1"}, FormModul.GetDBList(seed, "fullName", "1 = 1", True))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cad.CloseWindows()
        ' Closing the windows and clearing pools releases the catalogue file before it is deleted.
        SQLiteConnection.ClearAllPools()
        IO.File.Delete(seed)
    End Sub
End Class
