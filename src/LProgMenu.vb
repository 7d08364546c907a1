''' <summary>
''' The main menu. On load it restores the saved state, reloads the previous data file if that file
''' still exists, and shows the recent-file list. Buttons open and save CSV data files through
''' dialogs, open LProgDat1 for problem setup, or pick a result file and start LProgCal3. A
''' successful open and every save both pass through FmRegist. FmRegist clears the change flag,
''' moves the file to the top of the recent list, saves the state and refreshes the display. Closing
''' writes LProgBackup.csv when backup is on and the data has changed.
''' </summary>
Public Class LProgMenu

    ''' <summary>
    ''' Each filter is a label and a pattern separated by |, and the CSV entry comes first so the
    ''' dialog starts with it.
    ''' </summary>
    Const FilterCsv As String = "CSVファイル (*.csv)|*.csv|すべてのファイル (*.*)|*.*"

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub LProgMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ’プログラムのフォルダと改行文字を設定し、前回の状態を読み込む
        DirOpen = Application.StartupPath
        Cr = vbCrLf
        ' These are set to empty before the state is read, so on a first run with no state file
        ' both stay "" rather than Nothing.
        Fm = "" : Fy = ""
        TmpFileIn()
        ’前回のデータファイルを読み込む（無いとき、読めないときはデータファイル無し）
        KfileOK = 0
        If IO.File.Exists(Fm) Then DfileInputU(Fm)
        If KfileOK = 0 Then Fm = ""
        OptFileIn()
        UseFileAIn()
        ' Setting Checked raises CheckedChanged only when the value actually changes, and that
        ' handler writes the option file again.
        CheckBox1.Checked = (KdataBackup = 1)
        UFileDisp()
    End Sub

    ’データファイル名と最近使ったファイルの表示
    Private Sub UFileDisp()
        Dim Ln As Integer
        Label3.Text = Fm
        ListBox1.Items.Clear()
        ' Only slots 1 to 6 are shown and empty slots are skipped; slot 0 is the input slot for
        ' UFileAddA.
        For Ln = 1 To 6
            If UFileA(Ln) <> "" Then ListBox1.Items.Add(UFileA(Ln))
        Next
    End Sub

    ’開いた、または保存したファイルを最近使ったファイルの先頭に置き、記録する
    Private Sub FmRegist()
        KdataChange = 0
        ' UFileAddA takes the new name from slot 0. The menu tests show that it moves the name to
        ' slot 1 without keeping a duplicate and drops the oldest entry past six.
        UFileA(0) = Fm
        UFileAddA()
        TmpFileOut()
        UFileDisp()
    End Sub

    ’データファイルを開く（読み込めたときだけ Fm とする。最近使ったファイルが無くなっていれば断る）
    Sub FileOpenA(ByVal fxx As String)
        ' The existence check comes first, so a recent file that has since been deleted gives a
        ' message and leaves the problem, Fm and the list unchanged.
        If Not IO.File.Exists(fxx) Then MsgBox("ファイルが見つかりません！", , "データエラー") : Exit Sub
        DfileInputU(fxx)
        ' After a failed read, Fm and the recent list keep their old values.
        If KfileOK = 0 Then Exit Sub
        Fm = fxx
        FmRegist()
    End Sub

    ’データファイルへ保存する
    Sub FileSaveA(ByVal fxx As String)
        Fm = fxx
        DfileOutU(Fm)
        FmRegist()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Dlg As New OpenFileDialog
        Dlg.FileName = Fm
        Dlg.Filter = FilterCsv
        If Dlg.ShowDialog() = DialogResult.OK Then FileOpenA(Dlg.FileName)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Dlg As New SaveFileDialog
        Dlg.FileName = Fm
        Dlg.Filter = FilterCsv
        If Dlg.ShowDialog() = DialogResult.OK Then FileSaveA(Dlg.FileName)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Frm As New LProgDat1
        Frm.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ’計算結果ファイル名の指定（未設定のときはデータファイル名から作る）
        Dim Fb As String = ""
        Dim Dlg As New SaveFileDialog
        If Fy = "" Then
            ' When no result file has been chosen yet, the suggested name is built from the data
            ' file name plus _res.csv; otherwise the previous choice is offered.
            FileName(Fm, Fb)
            Dlg.FileName = Fb & "_res.csv"
        Else
            Dlg.FileName = Fy
        End If
        Dlg.Filter = FilterCsv
        ' Cancel leaves Fy unchanged and starts no calculation.
        If Dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        Fy = Dlg.FileName
        ' The state is saved here so that the chosen result name is restored on the next start.
        TmpFileOut()
        Dim Frm As New LProgCal3
        Frm.Show()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Close()
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ' The index check makes a double-click that selects no item do nothing.
        If ListBox1.SelectedIndex >= 0 Then FileOpenA(ListBox1.SelectedItem)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then KdataBackup = 1 Else KdataBackup = 0
        OptFileOut()
    End Sub

    Private Sub LProgMenu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ’変更されたデータのバックアップ
        If KdataBackup = 1 And KdataChange = 1 Then
            DfileOutU(DirOpen & "\LProgBackup.csv")
        End If
    End Sub

End Class
