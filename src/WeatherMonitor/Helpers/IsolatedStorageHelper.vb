' Reads and writes three text files in the user's isolated storage for the domain, each holding
' one string. The public pairs only choose the file name for the shared Get and Save.
Imports System.IO
Imports System.IO.IsolatedStorage

Namespace WeatherMonitor.Helpers
Public Class IsolatedStorageHelper
    Private Const favouritesFileName As String = "favourites.txt"
    Private Const defaultsFileName As String = "defaults.txt"
    Private Const valuesFormatFileName As String = "valuesFormat.txt"

    Public Shared Function GetFavourites() As String
        Return [Get](favouritesFileName)
    End Function
    Public Shared Function GetDefaults() As String
        Return [Get](defaultsFileName)
    End Function
    Public Shared Function GetValuesFormat() As String
        Return [Get](valuesFormatFileName)
    End Function

    Public Shared Sub SaveFavourites(ByVal data As String)
        Save(data, favouritesFileName)
    End Sub
    Public Shared Sub SaveDefaults(ByVal data As String)
        Save(data, defaultsFileName)
    End Sub
    Public Shared Sub SaveValuesFormat(ByVal data As String)
        Save(data, valuesFormatFileName)
    End Sub

    Private Shared Function [Get](ByVal fileName As String) As String
        Dim data As String = String.Empty

        Using storage As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForDomain()
            Try
                ' OpenOrCreate creates a missing file, so a first read returns an empty string.
                Using isolatedStream As New IsolatedStorageFileStream(fileName, FileMode.OpenOrCreate, storage)

                    Using stream As New StreamReader(isolatedStream)
                        Dim line As String = stream.ReadLine()

                        While line IsNot Nothing

                            ' Lines are joined with no separator: a file holding "a" and "b" on
                            ' two lines reads back as "ab".
                            data += line
                            line = stream.ReadLine()
                        End While

                    End Using
                End Using
            Catch
                ' Any failure while opening or reading returns whatever was read so far.
                Return data
            End Try
        End Using

        Return data
    End Function

    Private Shared Sub Save(ByVal data As String, ByVal fileName As String)
        Using storage As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForDomain()
            ' Create replaces any existing file, so each save overwrites the previous content
            ' entirely.
            Using isolatedStream As New IsolatedStorageFileStream(fileName, FileMode.Create, storage)
                Using stream As New StreamWriter(isolatedStream)

                    ' A string that contains line breaks comes back from Get with them removed.
                    stream.Write(data)

                    stream.Close()
                End Using
            End Using
        End Using
    End Sub

End Class
End Namespace
