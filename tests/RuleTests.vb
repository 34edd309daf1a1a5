''' <summary>
''' Checks SNP and its comparers without any form. SetScore reads a row laid out as a 15-wide name
''' followed by three 11-wide numbers. NameSort and NameSearch order and find names regardless of
''' case, and PlaceSort orders by Place with Nothing entries after every marker.
''' </summary>
Public Class RuleTests
    <Fact>
    Sub SetScoreReadsTheFixedColumns()
        Dim Marker As New SNP("rs1", 5)
        Marker.SetScore(String.Format("{0,-15}{1,11}{2,11}{3,11}", "rs1", 1.5, 0.25, 3.75))
        Assert.Equal({1.5F, 0.25F, 3.75F}, {Marker.TheScore(SNP.Units.LOD), Marker.TheScore(SNP.Units.Alpha), Marker.TheScore(SNP.Units.hLOD)})
    End Sub

    <Fact>
    Sub NameSortAndNameSearchAgreeWhateverTheCase()
        Dim Markers As SNP() = {New SNP("rsC", 1), Nothing, New SNP("RSa", 2), New SNP("rsB", 3)}
        Array.Sort(Markers, New NameSort)
        Assert.Equal({"RSa", "rsB", "rsC"}, Markers.Take(3).Select(Function(M) M.RSName))
        Assert.Null(Markers(3))
        ' BinarySearch is only meaningful because the array was sorted by NameSort, so the two
        ' comparers must agree; an absent name gives a negative index.
        Assert.Equal(1, Array.BinarySearch(Markers, "RSB", New NameSearch))
        Assert.Equal(0, Array.BinarySearch(Markers, "rsa", New NameSearch))
        Assert.True(Array.BinarySearch(Markers, "rsD", New NameSearch) < 0)
    End Sub

    <Fact>
    Sub PlaceSortPutsNothingLast()
        Dim Markers As SNP() = {Nothing, New SNP("b", 30.5), Nothing, New SNP("a", 2.25), New SNP("c", 100)}
        Array.Sort(Markers, New PlaceSort)
        Assert.Equal({2.25F, 30.5F, 100.0F}, Markers.Take(3).Select(Function(M) M.Place))
        Assert.Null(Markers(3))
        Assert.Null(Markers(4))
    End Sub
End Class
