Imports WorkPlanDB
Imports Xunit

Public Class CommonTests
    <Fact>
    Public Sub CleanupTablesRemovesTablesAndBackupsEitherWay()
        Dim ds As DataSet = clsInterface.DBObject.exDataSet
        For Each name As String In {"ct_a", "ct_a_backup", "ct_b", "ct_b_backup", "ct_c", "ct_keep"}
            ds.Tables.Add(name)
        Next
        ' Covers both the separate-argument form and the array form.
        clsCommon.fnCleanupTables("ct_a", "ct_b")
        clsCommon.fnCleanupTables({"ct_c"})
        ' Only ct_keep remains, so each named table's _backup table is removed with it.
        Assert.Equal({"ct_keep"}, ds.Tables.Cast(Of DataTable).Select(Function(t) t.TableName).Where(Function(n) n.StartsWith("ct_")))
    End Sub

    <Fact>
    Public Sub RemoveCommentDropsWholeLineComments()
        Dim nl As String = Environment.NewLine
        ' Whole-line comments are dropped, a trailing -- comment stays, and every kept line ends
        ' with NewLine, the last line included.
        Assert.Equal("select a -- x" & nl & "from t;" & nl,
                     clsCommon.fnRemoveComment("-- head" & vbCrLf & "select a -- x" & vbCrLf & "--mid" & vbCrLf & "from t;"))
    End Sub

    <Fact>
    Public Sub CompareValueTreatsNullAsEmptyAndNumbersByValue()
        Assert.Equal(0, clsCommon.fnCompareValue(DBNull.Value, ""))
        Assert.Equal(0, clsCommon.fnCompareValue("1.50", 1.5D))
        ' In this test, comparing "a" with "b" gives 1.
        Assert.Equal(1, clsCommon.fnCompareValue("a", "b"))
    End Sub
End Class
