''' <summary>
''' The rules that the jobs rest on: the settings file of clsIni and the order of ListViewComparer.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub IniGivesTheDefaultForAMissingFileSectionOrKey()
        ' A new GUID name in the temp folder is a file that does not exist yet, which covers the
        ' missing-file case.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        Assert.Equal("none", New clsIni(path).GetString("MAIN", "Language", "none"))
        ' Language appears only under OTHER, and MAIN has no such key, so neither the wrong
        ' section nor the missing key gives FR.
        File.WriteAllLines(path, {"[OTHER]", "Language=FR", "[MAIN]", "Theme=dark"})
        Assert.Equal("none", New clsIni(path).GetString("MAIN", "Language", "none"))
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub IniWriteAddsOrReplacesTheKeyAndKeepsTheRestOfTheFile()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        Dim ini As New clsIni(path)
        ' Writing to a missing file adds a new [MAIN] section and the key.
        ini.WriteString("MAIN", "Language", "FR")
        Assert.Equal({"[MAIN]", "Language=FR"}, File.ReadAllLines(path))
        File.WriteAllLines(path, {"; settings", "[MAIN]", "Theme=dark", "", "[OTHER]", "Language=DE"})
        ' The key is inserted after Theme=dark, the last non-blank line of MAIN, so the blank line
        ' and OTHER's Language stay where they were.
        ini.WriteString("MAIN", "Language", "FR")
        Assert.Equal({"; settings", "[MAIN]", "Theme=dark", "Language=FR", "", "[OTHER]", "Language=DE"}, File.ReadAllLines(path))
        ' The lowercase names match the existing line, which is replaced using the key's spelling
        ' as passed.
        ini.WriteString("main", "language", "EN")
        Assert.Equal({"; settings", "[MAIN]", "Theme=dark", "language=EN", "", "[OTHER]", "Language=DE"}, File.ReadAllLines(path))
        Assert.Equal("EN", ini.GetString("MAIN", "Language", ""))
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub ComparerOrdersByTheColumnAscendingOrDescending()
        ' Row "d" has no second subitem, so it counts as empty text. It sorts first when ascending
        ' and last when descending.
        Dim rows As ListViewItem() = {New ListViewItem({"a", "bravo"}), New ListViewItem({"b", "charlie"}), New ListViewItem({"c", "alpha"}), New ListViewItem("d")}
        Array.Sort(rows, New ListViewComparer(1, SortOrder.Ascending))
        Assert.Equal({"d", "c", "a", "b"}, rows.Select(Function(row) row.Text))
        Array.Sort(rows, New ListViewComparer(1, SortOrder.Descending))
        Assert.Equal({"b", "a", "c", "d"}, rows.Select(Function(row) row.Text))
    End Sub
End Class
