' 計算（LProgCal3）：読み込んだ問題を解き、結果ファイルを読む
Public Class LProgCal3Test

    ’計算を実行し、結果ファイルの目的関数値と X(i) を返す（結果ファイルが無いときは Nothing）
    Private Function Solve() As Single()
        Fy = Pth("t_res.csv")
        ' The old result is deleted first, so if no file exists afterwards, this run wrote none.
        IO.File.Delete(Fy)
        ' Exactly one message box, with the caption 計算確認, is expected whether or not a solution is
        ' found.
        Dismiss(Sub() Call New LProgCal3().Show())
        Assert.Equal({"計算確認"}, Captions)
        If Not IO.File.Exists(Fy) Then Return Nothing
        ' This keeps the objective line and the X lines and reads the second comma field of each,
        ' giving the objective value first and then X(1), X(2) and so on.
        Return IO.File.ReadAllLines(Fy).Where(Function(s) s.StartsWith("目的関数値") Or s.StartsWith("  X(")).Select(Function(s) CSng(Val(s.Split(","c)(1)))).ToArray()
    End Function

    Private Sub Near(ByVal want() As Single, ByVal got() As Single)
        Assert.Equal(want.Length, got.Length)
        For i As Integer = 0 To want.Length - 1
            Assert.InRange(got(i), want(i) - 0.001!, want(i) + 0.001!)
        Next
    End Sub

    <Fact>
    Public Sub MaximiseWithLessEqualRows()
        LoadData(1, 1, "3,2", {"-1,1,1,4", "-1,1,3,6", "-1,1,0,3"})
        ' Maximising 3x1+2x2 with x1+x2≤4, x1+3x2≤6 and x1≤3 gives x=(3,1) and a value of 9+2=11.
        Near({11, 3, 1}, Solve())
    End Sub

    <Fact>
    Public Sub MinimiseWithGreaterEqualRowsAndEquality()
        LoadData(1, 0, "2,3,1", {"1,1,1,0,2", "1,0,1,1,3"}, {"1,1,1,5"})
        ' Minimising 2x1+3x2+x3 with x1+x2≥2, x2+x3≥3 and x1+x2+x3=5 gives x=(2,0,3) and a value
        ' of 4+0+3=7.
        Near({7, 2, 0, 3}, Solve())
    End Sub

    <Fact>
    Public Sub FreeVariablesGoNegative()
        LoadData(0, 0, "1,2", {"1,1,0,-3", "1,0,1,-2", "-1,1,1,4"})
        ' With no non-negativity, x1≥-3 and x2≥-2 bind, so x1+2x2 reaches -3-4=-7.
        Near({-7, -3, -2}, Solve())
        ’ゼロ係数の自由変数（InitialSetS）
        LoadData(0, 0, "1,2,0", {"1,1,0,0,-3", "1,0,1,0,-2", "1,0,0,1,-1", "-1,1,1,1,4"})
        Near({-7, -3, -2, -1}, Solve())
    End Sub

    <Fact>
    Public Sub ZeroObjectiveCoefficientTakesSpecialPath()
        LoadData(1, 1, "3,0,2", {"-1,1,1,1,10", "-1,2,0,1,8"})
        Dim R() As Single = Solve()
        ' R(2), the value of the zero-cost variable, is not checked. Any increase in x1 forces x3
        ' down by twice as much, so x1=0, x3=8 and the value is 16.
        Near({16, 0, 8}, {R(0), R(1), R(3)})
    End Sub

    <Fact>
    Public Sub InfeasibleProblemWritesNoResult()
        LoadData(1, 1, "1,1", {"-1,1,1,2", "1,1,1,5"})
        ' The rows x1+x2≤2 and x1+x2≥5 cannot both hold, so no result file is written.
        Assert.Null(Solve())
    End Sub

End Class
