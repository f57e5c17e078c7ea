' Reads and writes key-value lines in a text config file, each written as the key, a space and a
' double-quoted value. A write copies the file into a sibling ".tmp" file, replacing or appending
' the key's line, and then swaps that file in for the original.
Imports System.IO

Module CFGread

    Public Function ReadCfgValue(key As String, file As String) As String

        Dim cfg = IO.File.ReadAllLines(file)
        Dim value As String = Nothing

        For Each line As String In cfg
            ' The key must be followed by a space, so key "port" skips "portal 1". Only the first
            ' match counts, and Nothing is returned if none matches.
            If line.StartsWith(key & " ") Then
                ' Every quote is stripped, inner ones included: key name on line name "a"b" gives
                ' ab.
                value = line.Substring(key.Length + 1).Replace(ControlChars.Quote, "")
                Exit For
            End If
        Next

        Return value
    End Function

    Public Sub WriteCfgValue(key As String, value As String, file As String)

        Dim tempfile As String = Path.ChangeExtension(file, ".tmp")

        Using reader As New StreamReader(file)
            Using writer As New StreamWriter(tempfile)

                Dim line As String
                Dim found As Boolean = False

                Do
                    line = reader.ReadLine()

                    If line Is Nothing Then
                        Exit Do
                    End If

                    ' Every matching line is rewritten, so duplicate keys all get the new value.
                    If line.StartsWith(key & " ") Then
                        line = String.Format("{0} {1}{2}{3}", key, ControlChars.Quote, value, ControlChars.Quote)
                        found = True
                    End If

                    writer.WriteLine(line)

                Loop

                ' The key is appended only when no existing line matched.
                If Not found Then
                    writer.WriteLine(String.Format("{0} {1}{2}{3}", key, ControlChars.Quote, value, ControlChars.Quote))
                End If

                reader.Close()
                writer.Close()

            End Using
        End Using

        ' The original is replaced only after both streams are closed.
        IO.File.Delete(file)
        IO.File.Move(tempfile, file)
    End Sub

End Module
