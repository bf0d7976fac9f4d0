Imports System.Data
Imports TS_Editor
Imports Xunit

''' <summary>
''' Tests of Edit.Convertovac and of how MyDocumentClass picks SeriesType from the dates of a
''' series.
''' </summary>
Public Class ModuleTests

    ''' <summary>
    ''' Each row array gives the date first and then the value, which may be a Decimal or
    ''' DBNull.Value.
    ''' </summary>
    Private Shared Function Series(ParamArray Rows()() As Object) As DataTable
        Dim Table As New DataTable("Series")
        Table.Columns.Add("Date", GetType(DateTime))
        Table.Columns.Add("Value", GetType(Decimal))
        For Each Row In Rows
            Table.Rows.Add(Row)
        Next
        Return Table
    End Function

    <Fact>
    Public Sub Convertovac_MultipliesValuesByTheFactorInTheCommand()
        Dim Source = Series({#1/1/2000#, 2.5D}, {#1/2/2000#, -4D})
        ' The factor is the last dotted part of the command: 2.5 × 1000 = 2500 and -4 × 1000 =
        ' -4000.
        Dim Result = Edit.Convertovac(Source, "Edit.Convert.1000")
        Assert.Equal(2, Result.Rows.Count)
        Assert.Equal(#1/2/2000#, CDate(Result.Rows(1)(0)))
        Assert.Equal(2500D, CDec(Result.Rows(0)(1)))
        Assert.Equal(-4000D, CDec(Result.Rows(1)(1)))
        ' Asserts that Convertovac writes into a new table and leaves the source values as they
        ' were.
        Assert.Equal(2.5D, CDec(Source.Rows(0)(1)))
    End Sub

    <Fact>
    Public Sub Convertovac_ReadsDecimalFactorAndKeepsEmptyValues()
        ' The factor may also stand in parentheses, and the command is matched regardless of case:
        ' 1500 × 0.001 = 1.5, while the DBNull row stays empty.
        Dim Result = Edit.Convertovac(Series({#1/1/2000#, 1500D}, {#1/2/2000#, DBNull.Value}), "edit.convert(0.001)")
        Assert.Equal(1.5D, CDec(Result.Rows(0)(1)))
        Assert.True(IsDBNull(Result.Rows(1)(1)))
    End Sub

    <Fact>
    Public Sub Convertovac_WithoutFactorGivesEmptyTable()
        ' A command with no factor, or with a factor that is no number, yields a table with no
        ' rows rather than the unchanged series.
        Assert.Equal(0, Edit.Convertovac(Series({#1/1/2000#, 1D}), "Edit.Convert").Rows.Count)
        Assert.Equal(0, Edit.Convertovac(Series({#1/1/2000#, 1D}), "Edit.Convert.ToLitres").Rows.Count)
    End Sub

    <Fact>
    Public Sub DocumentClass_TakesSeriesTypeFromAUniformStep()
        Dim Daily = Series({#1/1/2000#, 1D}, {#1/2/2000#, 2D}, {#1/3/2000#, 3D})
        Dim Hourly = Series({#1/1/2000 1:00:00 AM#, 1D}, {#1/1/2000 2:00:00 AM#, 2D}, {#1/1/2000 3:00:00 AM#, 3D})
        ' The steps here are one day and then seven days, so the step is not uniform and
        ' SeriesType falls back to Unknown.
        Dim Uneven = Series({#1/1/2000#, 1D}, {#1/2/2000#, 2D}, {#1/9/2000#, 3D})
        Assert.Equal("Pictures/MyData/Daily.png", New MyDataClass.MyDocumentClass(1, False, "Created", True, Nothing, "A", "", "", "", Now, "", "", Daily).SeriesType)
        Assert.Equal("Pictures/MyData/Hourly.png", New MyDataClass.MyDocumentClass(2, False, "Created", True, Nothing, "B", "", "", "", Now, "", "", Hourly).SeriesType)
        Assert.Equal("Pictures/MyData/Unknown.png", New MyDataClass.MyDocumentClass(3, False, "Created", True, Nothing, "C", "", "", "", Now, "", "", Uneven).SeriesType)
    End Sub

End Class
