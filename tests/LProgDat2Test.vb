' 表のデータ入力（LProgDat2）：設定、-99 による行の削除、コピー・貼り付け・取り消し
Public Class LProgDat2Test

    Private Function Open() As LProgDat2
        Dim F As New LProgDat2
        F.Show()
        Return F
    End Function

    <Fact>
    Public Sub SettingWalksTheTablesAndStoresValues()
        LoadData(1, 0, "0,0", {"-1,0,0,0"}, {"0,0,0"})
        Dim F As LProgDat2 = Open()
        Assert.Equal("不等式制約のデータ入力", F.Label1.Text)
        ' In the inequality table, columns 1 to 4 hold the kind, the two coefficients and the
        ' right side.
        SetCell(F, 1, 0, "1") : SetCell(F, 2, 0, "2") : SetCell(F, 3, 0, "3") : SetCell(F, 4, 0, "4")
        ' Button1 steps through the inequality, equality and objective tables. After the last
        ' table it stores the values, closes, and leaves an LProgDat1 open.
        F.Button1.PerformClick()
        Assert.Equal("等式制約のデータ入力", F.Label1.Text)
        SetCell(F, 1, 0, "5") : SetCell(F, 2, 0, "6") : SetCell(F, 3, 0, "7")
        F.Button1.PerformClick()
        Assert.Equal("目的関数ﾃﾞｰﾀの入力", F.Label1.Text)
        ' The objective table has one row per variable, with its value in column 1.
        SetCell(F, 1, 0, "8") : SetCell(F, 1, 1, "9")
        F.Button1.PerformClick()
        Assert.True(F.IsDisposed)
        Assert.Equal({1, 2, 3, 4, 5, 6, 7, 8, 9}, {KindRest(1), Tk(1, 1), Tk(1, 2), Tf(1), Tke(1, 1), Tke(1, 2), Tfe(1), C(1), C(2)})
        OpenForm(Of LProgDat1)().Close()
        ’等式制約が無いときは目的関数へ進む
        LoadData(1, 0, "0,0", {"-1,0,0,0"})
        F = Open()
        F.Button1.PerformClick()
        Assert.Equal("目的関数ﾃﾞｰﾀの入力", F.Label1.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub EnterOnTheLastRowKeepsEveryRowOfTheNextTables()
        LoadData(1, 0, "2,3", {"-1,1,1,4", "-1,1,3,6"}, {"1,1,5"})
        Dim F As LProgDat2 = Open()
        ' Enter is pressed after editing the right side of the last inequality row. The next two
        ' tables must still show all their rows.
        SetCell(F, 4, 1, "7")
        Key(F, Keys.Enter)
        F.Button1.PerformClick()
        ' The equality table has no kind column, so its right side 5 is in column 3.
        Assert.Equal({1, 7}, {F.DataGrid1.RowCount, Tf(2)})
        Assert.Equal("5", Trim(F.DataGrid1(3, 0).Value))
        F.Button1.PerformClick()
        Assert.Equal(2, F.DataGrid1.RowCount)
        Assert.Equal("3", Trim(F.DataGrid1(1, 1).Value))
        F.Close()
    End Sub

    <Fact>
    Public Sub MinusNinetyNineDeletesRows()
        LoadData(1, 0, "0,0", {"-1,1,1,1", "-1,2,2,2", "1,3,3,3"}, {"4,4,4", "5,5,5", "6,6,6"})
        Dim F As LProgDat2 = Open()
        ' Typing -99 in row 1 deletes that row on Button1, and the rows below move up. Here the
        ' third row (3,3,3) becomes row 2.
        SetCell(F, 1, 1, "-99")
        F.Button1.PerformClick()
        Assert.Equal({2, 2, -1, 1, 1, 3, 3}, {Nrest, Nrestb, KindRest(1), Tf(1), KindRest(2), Tk(2, 1), Tf(2)})
        ' In the equality table, -99 goes in the first coefficient column.
        SetCell(F, 1, 0, "-99")
        F.Button1.PerformClick()
        Assert.Equal({2, 2, 5, 5, 6, 6}, {Nequa, Nequab, Tke(1, 1), Tfe(1), Tke(2, 2), Tfe(2)})
        F.Close()
    End Sub

    <Fact>
    Public Sub PasteOntoADeletedRowAndIntoAnEmptyTable()
        LoadData(1, 0, "0,0", {"-1,1,2,3", "-1,4,5,6"})
        Dim F As LProgDat2 = Open()
        Clipboard.SetText("7,8")
        SetCell(F, 1, 1, "-99")
        F.Button4.PerformClick()
        F.Button5.PerformClick()
        ' After the paste and the undo, the row marked -99 is gone and one row remains.
        Assert.Equal({1, 1}, {Nrest, F.DataGrid1.RowCount})
        SetCell(F, 1, 0, "-99")
        F.Button1.PerformClick()
        ' With the table emptied, Button1 moves on. After Button2 an LProgDat1 form is open.
        F.Button2.PerformClick()
        OpenForm(Of LProgDat1)().Close()
        ’行の無い表ではコピーも貼り付けも何もしない
        F = Open()
        ' With no rows, copy and paste do nothing, and the clipboard still holds 7,8.
        F.Button3.PerformClick()
        F.Button4.PerformClick()
        Assert.Equal({0, 0}, {Nrest, F.DataGrid1.RowCount})
        Assert.Equal("7,8", Clipboard.GetText())
        F.Close()
    End Sub

    ’-99 の行より下への貼り付けは詰めた後の同じ行へ入り、取り消しは詰めた後の行に戻す
    <Fact>
    Public Sub PasteAndUndoBelowADeletedRow()
        LoadData(1, 0, "0,0", {"-1,1,2,3", "-1,4,5,6", "-1,7,8,9"})
        Dim F As LProgDat2 = Open()
        Clipboard.SetText("10,11")
        ' Row 0 is marked for deletion while the current cell is in row 1 column 2. The paste
        ' therefore lands in old row 1 after it has moved up to row 0, giving Tk(1,1)=10,
        ' Tk(1,2)=11 and keeping its right side 6.
        SetCell(F, 1, 0, "-99")
        F.DataGrid1.CurrentCell = F.DataGrid1(2, 1)
        F.Button4.PerformClick()
        Assert.Equal({2, 10, 11, 6, 7}, {Nrest, Tk(1, 1), Tk(1, 2), Tf(1), Tk(2, 1)})
        Assert.Equal({"10", "7"}, {Trim(F.DataGrid1(2, 0).Value), Trim(F.DataGrid1(2, 1).Value)})
        ' Undo restores the values the rows had after moving up, not the deleted row.
        F.Button5.PerformClick()
        Assert.Equal({2, -1, 4, 5, 7, 8, 9}, {F.DataGrid1.RowCount, KindRest(1), Tk(1, 1), Tk(1, 2), Tk(2, 1), Tk(2, 2), Tf(2)})
        F.Close()
    End Sub

    <Fact>
    Public Sub PasteUndoAndCopy()
        LoadData(1, 0, "0,0", {"-1,1,2,3", "-1,4,5,6"})
        Dim F As LProgDat2 = Open()
        F.DataGrid1.CurrentCell = F.DataGrid1(2, 0)
        ’クリップボードが空なら断り、何も変えない
        Clipboard.Clear()
        ' With an empty clipboard the paste is refused with データエラー, and no values change.
        Dismiss(Sub() F.Button4.PerformClick())
        Assert.Equal({"データエラー"}, Captions)
        Assert.Equal({1, 2, 3, 4, 5, 6}, {Tk(1, 1), Tk(1, 2), Tf(1), Tk(2, 1), Tk(2, 2), Tf(2)})
        ' Tab- and comma-separated lines are both accepted. The third line has no row to go into
        ' and is ignored.
        Clipboard.SetText("7" & vbTab & "8" & vbTab & "9" & vbCrLf & "10,11,12" & vbCrLf & "13,14,15" & vbCrLf)
        F.Button4.PerformClick()
        Assert.Equal({7, 8, 9, 10, 11, 12}, {Tk(1, 1), Tk(1, 2), Tf(1), Tk(2, 1), Tk(2, 2), Tf(2)})
        Assert.Equal("11", Trim(F.DataGrid1(3, 1).Value))
        F.Button5.PerformClick()
        Assert.Equal({1, 2, 3, 4, 5, 6}, {Tk(1, 1), Tk(1, 2), Tf(1), Tk(2, 1), Tk(2, 2), Tf(2)})
        ’コピーして、別の場所へ Ctrl+V で貼り付ける
        F.DataGrid1.ClearSelection()
        ' Selecting the two coefficient cells of row 0 copies 1,2. Ctrl+V then pastes them into
        ' row 1 and leaves its right side 6 unchanged.
        F.DataGrid1(2, 0).Selected = True
        F.DataGrid1(3, 0).Selected = True
        F.Button3.PerformClick()
        F.DataGrid1.CurrentCell = F.DataGrid1(2, 1)
        Key(F, Keys.Control Or Keys.V)
        Assert.Equal({1, 2, 1, 2, 6}, {Tk(1, 1), Tk(1, 2), Tk(2, 1), Tk(2, 2), Tf(2)})
        ’表を移った後の取り消しは断る
        F.Button1.PerformClick()
        ' Once Button1 has moved to the next table, undo is refused with 操作エラー and the inequality
        ' values stay as they are.
        Dismiss(Sub() F.Button5.PerformClick())
        Assert.Equal({"操作エラー"}, Captions)
        Assert.Equal({1, 2}, {Tk(2, 1), Tk(2, 2)})
        F.Close()
    End Sub

End Class
