' 問題の設定（LProgDat1）
Public Class LProgDat1Test

    ’TextBox と選択を入れて設定し、開いた LProgDat2 を返す
    Private Function Setup(ByVal nn As String, ByVal nr As String, ByVal ne As String) As LProgDat2
        ' RadioButton2 and RadioButton4 set KindVar and KindEval to 1. After the click the form
        ' has closed itself, and the LProgDat2 it opened is returned.
        Dim F As New LProgDat1
        F.Show()
        F.TextBox1.Text = "新しい問題"
        F.TextBox2.Text = nn
        F.TextBox3.Text = nr
        F.TextBox4.Text = ne
        F.RadioButton2.Checked = True
        F.RadioButton4.Checked = True
        F.Button1.PerformClick()
        Assert.True(F.IsDisposed)
        Return OpenForm(Of LProgDat2)()
    End Function

    <Fact>
    Public Sub NewProblemFromEmptyGlobals()
        ' With every count 0, each copy loop in LProgDat1 runs zero times, so the Nothing arrays
        ' are never read.
        N = 0 : Nrest = 0 : Nequa = 0 : KindRest = Nothing : Tk = Nothing : Tf = Nothing : Tke = Nothing : Tfe = Nothing : C = Nothing
        KdataChange = 0
        Dim D As LProgDat2 = Setup("3", "2", "1")
        Assert.Equal({3, 2, 1, 2, 1, 1, 1, 1}, {N, Nrest, Nequa, Nrestb, Nequab, KindVar, KindEval, KdataChange})
        Assert.Equal("新しい問題", Title)
        ' Index 0 is unused, so each upper bound equals a count. For example, 2 inequality rows
        ' and 3 variables give Tk bounds of (2,3).
        Assert.Equal({2, 2, 3, 2, 1, 3, 1, 3}, {UBound(KindRest), UBound(Tk, 1), UBound(Tk, 2), UBound(Tf), UBound(Tke, 1), UBound(Tke, 2), UBound(Tfe), UBound(C)})
        Assert.Equal("不等式制約のデータ入力", D.Label1.Text)
        ' The first table shown has one row per inequality constraint.
        Assert.Equal(2, CType(D.DataGrid1.DataSource, DataTable).Rows.Count)
        D.Close()
    End Sub

    <Fact>
    Public Sub ResizingKeepsValuesThatFit()
        LoadData(0, 0, "1,2", {"-1,11,12,13", "1,21,22,23"}, {"31,32,33"})
        Dim F As New LProgDat1
        F.Show()
        Assert.Equal({"テスト", "2", "2", "1"}, {F.TextBox1.Text, F.TextBox2.Text, F.TextBox3.Text, F.TextBox4.Text})
        Assert.True(F.RadioButton1.Checked And F.RadioButton3.Checked)
        F.Close()
        ' Resizing to 3 variables, 1 inequality and 2 equalities keeps row 1 and adds a zero third
        ' coefficient. Inequality row 2 is dropped, and the new equality row 2 and C(3) are 0.
        Setup("3", "1", "2").Close()
        Assert.Equal({-1, 11, 12, 0, 13}, {KindRest(1), Tk(1, 1), Tk(1, 2), Tk(1, 3), Tf(1)})
        Assert.Equal({31, 32, 0, 33, 0, 0, 0, 0}, {Tke(1, 1), Tke(1, 2), Tke(1, 3), Tfe(1), Tke(2, 1), Tke(2, 3), Tfe(2), C(3)})
        Assert.Equal({1, 2}, {C(1), C(2)})
        ' Shrinking to one variable still keeps the right sides, because Tf and Tfe are separate
        ' from the coefficient arrays.
        Setup("1", "1", "1").Close()
        Assert.Equal({11, 13, 31, 33, 1}, {Tk(1, 1), Tf(1), Tke(1, 1), Tfe(1), C(1)})
    End Sub

End Class
