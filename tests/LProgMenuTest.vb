' メニュー（LProgMenu）：起動、ファイルを開く・保存する、最近使ったファイル、バックアップ
Public Class LProgMenuTest

    Private Function Start() As LProgMenu
        Dim M As New LProgMenu
        M.Show()
        Return M
    End Function

    <Fact>
    Public Sub StartRestoresTheLastState()
        Dim f As String = LoadData(1, 1, "3,2", {"-1,1,1,4", "-1,1,3,6"})
        Dim Want As String = Snap()
        ' The state and option files are written with known values, and then every global is
        ' cleared. Start must therefore restore all of them from the files.
        Fm = f : Fy = "前回_res.csv" : TmpFileOut()
        KdataBackup = 1 : OptFileOut()
        Array.Clear(UFileA, 0, 7) : UFileA(1) = "a.csv" : UFileA(2) = "b.csv" : UseFileAOut()
        Fm = "" : Fy = "" : KdataBackup = 0 : Cr = "" : DirOpen = ""
        Array.Clear(UFileA, 0, 7)
        N = 0 : Nrest = 0 : Title = "" : C = Nothing
        Dim M As LProgMenu = Start()
        Assert.Equal({Application.StartupPath, vbCrLf, f, "前回_res.csv", "a.csv", "b.csv"}, {DirOpen, Cr, Fm, Fy, UFileA(1), UFileA(2)})
        ' Equal snapshots show that the previous data file was reloaded completely.
        Assert.Equal(Want, Snap())
        Assert.Equal({"a.csv", "b.csv"}, M.ListBox1.Items.Cast(Of String))
        Assert.True(M.CheckBox1.Checked)
        Assert.Equal(f, M.Label3.Text)
        ' Unchecking the box writes the backup option as 0, so later tests, and this Close, write
        ' no backup.
        M.CheckBox1.Checked = False
        M.Close()
        ’前回のデータファイルが無くなっていれば、データファイル無しで開く
        Fm = Pth("t_missing.csv") : TmpFileOut()
        M = Start()
        Assert.Equal({"", ""}, {Fm, M.Label3.Text})
        M.Close()
    End Sub

    <Fact>
    Public Sub FirstRunLeavesTheResultFileEmpty()
        ' Deleting the state file simulates a first run.
        IO.File.Delete(Pth("LinearProg.tmp"))
        Fm = Nothing : Fy = Nothing
        Dim M As LProgMenu = Start()
        M.FileOpenA(LoadData(1, 1, "3,2", {"-1,1,1,4"}))
        M.Close()
        Start().Close()
        ' After a restart, Fy reads back as "" rather than Nothing.
        Assert.Equal("", Fy)
    End Sub

    <Fact>
    Public Sub OpeningFillsTheProblemAndRefusesOtherFiles()
        Dim M As LProgMenu = Start()
        ' The problem is loaded after Start and then cleared, so only FileOpenA can refill it.
        Dim f As String = LoadData(0, 1, "7,8", {"1,1,2,3"}, {"4,5,6"})
        N = 0 : Nrest = 0 : Nequa = 0 : Title = "" : C = Nothing
        M.FileOpenA(f)
        Assert.Equal({2, 1, 1, 0, 1, 1}, {N, Nrest, Nequa, KindVar, KindEval, KindRest(1)})
        Assert.Equal({1, 2, 3, 4, 5, 6, 7, 8}, {Tk(1, 1), Tk(1, 2), Tf(1), Tke(1, 1), Tke(1, 2), Tfe(1), C(1), C(2)})
        Assert.Equal({"テスト", f, f, f}, {Title, Fm, UFileA(1), M.ListBox1.Items(0)})
        Fm = ""
        ' Reading the state back shows that FileOpenA saved Fm.
        TmpFileIn()
        Assert.Equal(f, Fm)
        ’1行目が違うファイル、空のファイルは断り、問題と Fm はそのまま
        Dim g As String = Pth("t_other.csv")
        ' A file with a different first line and an empty file are both refused with one データエラー
        ' box. Each time, the problem, Fm and the recent list are unchanged.
        For Each s As String In {"別のファイル" & vbCrLf & "1,2", ""}
            IO.File.WriteAllText(g, s)
            Dismiss(Sub() M.FileOpenA(g))
            Assert.Equal({"データエラー"}, Captions)
            Assert.Equal({2, 1, 1}, {N, Nrest, Nequa})
            Assert.Equal({f, f}, {Fm, UFileA(1)})
        Next
        M.Close()
    End Sub

    ’読み込まれている問題を一つの文字列にする
    Private Function Snap() As String
        ' Tk and Tke are flattened by Cast in row-major order. Index-0 elements are included, so
        ' the string also reflects array sizes.
        Return String.Join(";", {N, Nrest, Nequa, KindVar, KindEval, Title, String.Join(",", KindRest), String.Join(",", Tk.Cast(Of Single)),
            String.Join(",", Tf), String.Join(",", Tke.Cast(Of Single)), String.Join(",", Tfe), String.Join(",", C)})
    End Function

    <Fact>
    Public Sub SavingThenOpeningGivesTheSameProblem()
        Dim M As LProgMenu = Start()
        Dim g As String = Pth("t_saved.csv")
        ' The round trip runs once with no equality rows and once with two, with negative and
        ' fractional values.
        For Each eq As String() In {New String() {}, New String() {"4,5,6", "-7,8.25,9"}}
            LoadData(0, 1, "0.5,-2", {"-1,1,2,3", "1,-1.5,0,4"}, eq)
            Dim Want As String = Snap()
            KdataChange = 1
            ' Saving shows ファイル保存完了, registers the file at the top of the list and clears
            ' KdataChange.
            Dismiss(Sub() M.FileSaveA(g))
            Assert.Equal({"ファイル保存完了"}, Captions)
            Assert.Equal({g, g}, {Fm, UFileA(1)})
            Assert.Equal(0, KdataChange)
            ' The globals are set to values different from the saved ones, so the reopen has to
            ' restore them all.
            N = 0 : Nrest = 0 : Nequa = 0 : KindVar = 1 : KindEval = 0 : Title = "" : C = Nothing
            M.FileOpenA(g)
            Assert.Equal(Want, Snap())
        Next
        M.Close()
    End Sub

    <Fact>
    Public Sub RecentListMovesToTopDropsOldestAndComesBack()
        DirOpen = Application.StartupPath
        Array.Clear(UFileA, 0, 7)
        ' After 1 to 6, pushing 3 moves it to the top without a duplicate. 7 appears only once
        ' although it is pushed twice, and the oldest entry, 1, is dropped.
        For Each f As String In {"1", "2", "3", "4", "5", "6", "3", "7", "7"}
            UFileA(0) = f & ".csv"
            UFileAddA()
        Next
        Dim Want() As String = {"7.csv", "3.csv", "6.csv", "5.csv", "4.csv", "2.csv"}
        Assert.Equal(Want, UFileA.Skip(1))
        Array.Clear(UFileA, 0, 7)
        ' The list is cleared and read back unchanged, which shows the pushes also stored it.
        UseFileAIn()
        Assert.Equal(Want, UFileA.Skip(1))
        ’無くなったファイルをダブルクリックすると断り、問題と Fm と一覧はそのまま
        Dim M As LProgMenu = Start()
        Dim g As String = Pth("t_gone.csv")
        ' g is opened before h, so the list starts h, g, and g is deleted afterwards.
        IO.File.WriteAllText(g, DataText(1, 0, "1", {"1,1,2"}, {}))
        M.FileOpenA(g)
        Dim h As String = LoadData(1, 1, "3,2", {"-1,1,1,4"})
        M.FileOpenA(h)
        IO.File.Delete(g)
        Dim Got As String = Snap()
        M.ListBox1.SelectedItem = g
        Dismiss(Sub() Raise(M.ListBox1, "OnDoubleClick", EventArgs.Empty))
        Assert.Equal({"データエラー"}, Captions)
        Assert.Equal(Got, Snap())
        Assert.Equal({h, h, g}, {Fm, UFileA(1), UFileA(2)})
        Assert.Equal({h, g}, M.ListBox1.Items.Cast(Of String).Take(2))
        M.Close()
    End Sub

    <Fact>
    Public Sub BackupOptionIsKeptAndClosingWritesTheBackup()
        Dim M As LProgMenu = Start()
        ' Checking the box saves the option. The global is then set to 0 so that the restart has
        ' to read it from the file.
        M.CheckBox1.Checked = True
        KdataBackup = 0
        M.Close()
        LoadData(1, 1, "3,2", {"-1,1,1,4"})
        Dim B As String = Pth("LProgBackup.csv")
        IO.File.Delete(B)
        M = Start()
        Assert.True(M.CheckBox1.Checked)
        ' With the change flag set, closing writes the backup and shows ファイル保存完了.
        KdataChange = 1
        Dismiss(Sub() M.Close())
        Assert.Equal({"ファイル保存完了"}, Captions)
        Dim Got As String = Snap()
        ' An empty problem is loaded first, so matching snapshots prove the backup alone restored
        ' the data.
        LoadData(0, 0, "0", {})
        DfileInputU(B)
        Assert.Equal(Got, Snap())
        M = Start()
        M.CheckBox1.Checked = False
        M.Close()
    End Sub

End Class
