Imports System.Data.SQLite
Imports System.IO
Imports System.Windows.Media.Imaging

Module FormModul

    Public Function BitmapToImage(btm As Bitmap) As BitmapImage

        Dim stream As New System.IO.MemoryStream()
        ' Зберегти bitmap у потоці
        btm.Save(stream, System.Drawing.Imaging.ImageFormat.Png)
        Dim imageSource As New BitmapImage()
        imageSource.BeginInit()
        stream.Seek(0, System.IO.SeekOrigin.Begin)
        ' Встановити поток як джерело зображення
        imageSource.StreamSource = stream
        imageSource.EndInit()
        BitmapToImage = imageSource
    End Function

    ' One generator for every call: a new time-seeded one per call repeats its strings.
    Private ReadOnly rand As New Random()

    Function GenerateString(ByVal minLength As Integer, ByVal maxLength As Integer) As String
        Dim validChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Dim length As Integer = rand.Next(minLength, maxLength)

        Dim result As String = String.Empty

        For i As Integer = 0 To length - 1
            result &= validChars(rand.Next(0, validChars.Length))
        Next

        Return result
    End Function

    Public Function GetDBList(dbPath As String, col As String, sort As String, id As Boolean) As List(Of String)
        Dim result As New List(Of String)()
        Try

            ' Подключение к базе данных SQLite
            Using connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
                connection.Open()

                ' SQL-запрос для выборки из базы данных
                Dim query As String
                If id = True Then
                    query = $"SELECT {col} || ' ID: ' || id AS info FROM elements WHERE {sort}"
                Else
                    query = $"SELECT {col} FROM elements WHERE {sort}"
                End If
                Dim sqliteCmd As New SQLiteCommand(query, connection)
                ' выполнение запроса

                Dim reader As SQLiteDataReader = sqliteCmd.ExecuteReader()
                While reader.Read()
                    ' обработка строки
                    If id = True Then
                        result.Add(reader("info").ToString())
                    Else
                        result.Add(reader(col).ToString())
                    End If
                End While
                reader.Close()
                ' закрытие соединения
            End Using
        Catch ex As Exception
            MsgBox("Ошибка: " & ex.Message)
        End Try

        Return result
    End Function

    Public Function GetDBTableToList(dbPath As String, uid As Integer) As List(Of String)
        Dim result As New List(Of String)()
        Try
            ' Подключение к базе данных SQLite
            Using connection As New SQLiteConnection($"Data Source={dbPath};Version=3;")
                connection.Open()

                ' SQL-запрос для выборки из базы данных
                Dim query As String = "SELECT fullName, gost, massa, edinica, diam, smallName,prim FROM elements WHERE id = @uid"
                Dim adapter As New SQLiteDataAdapter(query, connection)
                adapter.SelectCommand.Parameters.AddWithValue("@uid", uid)

                ' Создание таблицы данных для хранения результатов запроса
                Dim dataTable As New DataTable()

                ' Заполнение таблицы данных данными из базы данных
                adapter.Fill(dataTable)

                For i As Integer = 0 To dataTable.Columns.Count - 1
                    result.Add(dataTable.Rows(0)(dataTable.Columns(i).ColumnName).ToString())
                Next
                ' Закрытие соединения с базой данных

            End Using
        Catch ex As Exception
            MsgBox("Ошибка: " & ex.Message)
        End Try

        Return result
    End Function

End Module
