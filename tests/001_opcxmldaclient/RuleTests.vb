' The rules that program 1 rests on: item names, and the copies from the list's text
' into a request. In the client's collection, so that the module global first starts in the
' client's folder.
<Collection("client")>
Public Class RuleTests

    <Fact>
    Public Sub ItemNamesJoinAndSplitOnTheLastSeparator()
        ' joinItemName puts the separator between path and name only when there is a path.
        ' splitItemName splits at the last separator, and a name without one gets an empty path.
        Assert.Equal("Plant.Line1.Count", joinItemName("Plant.Line1", "Count"))
        Assert.Equal("Mode", joinItemName("", "Mode"))
        Dim path As String = Nothing, name As String = Nothing
        splitItemName("Plant.Line1.Count", path, name)
        Assert.Equal({"Plant.Line1", "Count"}, {path, name})
        splitItemName("Mode", path, name)
        Assert.Equal({"", "Mode"}, {path, name})
    End Sub

    <Fact>
    Public Sub CopiesLeaveTheDestinationWhenNothingIsGiven()
        ' copyIf leaves the destination as it is for an empty string, and copyIf2 does the same
        ' for -1. copyIfcond reports through its flag whether a date was given.
        Dim dest As Object = "old"
        copyIf(dest, "")
        Assert.Equal("old", dest)
        copyIf(dest, "new")
        Assert.Equal("new", dest)

        Dim index As Integer = 14
        copyIf2(index, -1)
        Assert.Equal(14, index)
        copyIf2(index, 9)
        Assert.Equal(9, index)

        Dim stamp As Date = Date.MinValue, given As Boolean = True
        copyIfcond(stamp, "", given)
        Assert.False(given)
        copyIfcond(stamp, "2026-03-01 10:20:30", given)
        Assert.True(given)
        Assert.Equal(New Date(2026, 3, 1, 10, 20, 30), stamp)
    End Sub

    <Fact>
    Public Sub FieldsFallBackToTheirDefaultWhenTheTextDoesNotConvert()
        Dim field As New TextBox
        ' tb2Integer turns 3.5 into 4 and puts the default in place of text that does not convert.
        ' tb2Date empties text that is not a date.
        field.Text = "3.5"
        tb2Integer(field, "")
        Assert.Equal("4", field.Text)
        field.Text = "many"
        tb2Integer(field, "2000")
        Assert.Equal("2000", field.Text)

        field.Text = "2026-03-01 10:20:30"
        tb2Date(field, "")
        Assert.Equal(New Date(2026, 3, 1, 10, 20, 30), CDate(field.Text))
        field.Text = "yesterday"
        tb2Date(field, "")
        Assert.Equal("", field.Text)
    End Sub
End Class
