Imports System.IO
Imports SinglePlayerApartmentTool
Imports Xunit

Public Class CFGreadTests

    ' Each test gets its own apt.cfg in a new temp folder.
    Private Shared Function NewFile() As String
        Dim file = Path.Combine(Directory.CreateTempSubdirectory().FullName, "apt.cfg")
        ' Name's value is quoted and Floor's is bare, and reads expect Bob without quotes.
        IO.File.WriteAllLines(file, {"Name ""Bob""", "Floor 3"})
        Return file
    End Function

    ''' <summary>
    ''' Nam expects Nothing, so a prefix of a stored key must not match.
    ''' </summary>
    <Theory>
    <InlineData("Name", "Bob")>
    <InlineData("Rent", Nothing)>
    <InlineData("Nam", Nothing)>
    Public Sub ReadsValueOrNothing(key As String, expected As String)
        Assert.Equal(expected, ReadCfgValue(key, NewFile()))
    End Sub

    ''' <summary>
    ''' Expected lines are joined by |. An existing key is replaced in place, and a new key is
    ''' appended last with its value quoted.
    ''' </summary>
    <Theory>
    <InlineData("Name", "Alice", "Name ""Alice""|Floor 3")>
    <InlineData("Rent", "900", "Name ""Bob""|Floor 3|Rent ""900""")>
    <InlineData("Nam", "X", "Name ""Bob""|Floor 3|Nam ""X""")>
    Public Sub WritesThroughTmpFile(key As String, value As String, expected As String)
        Dim file = NewFile()
        WriteCfgValue(key, value, file)
        Assert.Equal(expected, String.Join("|", IO.File.ReadAllLines(file)))
        ' No .tmp file may remain beside the cfg after the write.
        Assert.False(IO.File.Exists(Path.ChangeExtension(file, ".tmp")))
    End Sub

End Class
