''' <summary>
''' A form for entering linear-programming data in three stages, tracked by KStage: inequality
''' constraints (0), equality constraints (1) and objective coefficients (2). Each stage's Disp
''' method turns the shared arrays (KindRest, Tk, Tf, Tke, Tfe, C, sized by N, Nrest and Nequa) into
''' a string DataTable bound to DataGrid1. Its Store method reads that table back with Val and, for
''' the two constraint stages, packs out rows flagged with -99. PasteTreat stores and redraws the
''' current table, copies the grid text into DataBuf, writes clipboard values straight into the
''' arrays and redraws, and CancelTreat restores DataBuf into the same stage's arrays. Button1
''' stores the table and moves to the next stage, skipping equality constraints when Nequa is 0, and
''' at stage 3 opens LProgDat1 and closes.
''' </summary>
Public Class LProgDat2

    ''' <summary>
    ''' Indexed (column, row): column 1 to Grid1Cmax matches the grid's data columns and row 0 to
    ''' Grid1Rmax matches its rows. Column 0, the row number, is never filled. The array stays
    ''' Nothing until the first paste.
    ''' </summary>
    Dim DataBuf(,) As String ’貼りつけ前の値を記録する配列
    ’処理中の位置定義（処理の開始位置であり、pasteを行う際には指定のセル
    ’が左上となる）
    Dim Inum As Integer ’行（0行から）
    Dim Jnum As Integer ’列（0列から）
    ''' <summary>
    ''' Set by any key press or mouse release in the grid; Button1 stores the table back into the
    ''' arrays only when this is nonzero.
    ''' </summary>
    Dim Kchange As Integer ’データに変化のあったときにセットするフラグ
    ''' <summary>
    ''' Value 3 means all stages are done and the form hands over to LProgDat1.
    ''' </summary>
    Dim KStage As Integer ’現在のデータ入力段階0:表1,1:表2,2:目的関数
    ''' <summary>
    ''' KStage at the last paste; CancelTreat refuses to restore into a stage other than the one
    ''' DataBuf was copied from.
    ''' </summary>
    Dim KStageP As Integer
    ''' <summary>
    ''' Replaced by a new table on every Disp call; the Store methods read it by column position, so
    ''' its layout must match the Disp method of the current stage.
    ''' </summary>
    Dim Dtx As New DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Undoes the last paste by parsing DataBuf with Val back into the arrays, using the same
    ''' column layout as the grid, then redraws. Blank text becomes 0.
    ''' </summary>
    Private Sub CancelTreat()
        If KStage <> KStageP Then
            MsgBox("貼り付けたデータ種類が異なります！", MsgBoxStyle.OkOnly, _
            "操作エラー")
            Exit Sub
        End If
        ' DataBuf is only assigned in PasteTreat, so before any paste there is nothing to restore.
        If DataBuf Is Nothing Then Exit Sub
        Dim i As Integer, j As Integer, K As Integer
        Select Case KStage
            Case 0 ’制約式の場合
                For i = 1 To Nrest
                    j = i - 1
                    KindRest(i) = Val(DataBuf(1, j)) ’不等式の種類（≦,≧の数）
                    For K = 1 To N ’各不等式の係数のデータ
                        Tk(i, K) = Val(DataBuf(K + 1, j))
                    Next
                    Tf(i) = Val(DataBuf(N + 2, j)) ’不等式右辺の値
                Next
                RDatDisp()
            Case 1 ’等式制約の場合
                For i = 1 To Nequa
                    j = i - 1
                    For K = 1 To N ’各等式の係数のデータ
                        Tke(i, K) = Val(DataBuf(K, j))
                    Next
                    Tfe(i) = Val(DataBuf(N + 1, j)) ’等式右辺の値
                Next
                EDatDisp()
            Case 2 ’目的関数の場合
                For i = 1 To N ’各係数のデータ
                    C(i) = Val(DataBuf(1, i - 1))
                Next
                GDatDisp()
        End Select
        ' Guarded because the table may now have fewer rows than the saved start row.
        If Inum < DataGrid1.RowCount Then DataGrid1.CurrentCell = DataGrid1(Jnum, Inum)
    End Sub
    ''' <summary>
    ''' Column 0 holds the row number, column K holds coefficient K and column N+1 holds the
    ''' right-hand side. For example, N=2 gives 等式番号, 係数1, 係数2, 右辺の値 at indices 0 to 3. Rebinding a
    ''' new table drops any grid edits not yet stored.
    ''' </summary>
    Private Sub EDatDisp() ’等式データの表示
        ’データグリッド用のデータテーブルを作成
        Dim dt As New DataTable()
        Dim ColName As String, i As Integer, K As Integer
        Label1.Text = "等式制約のデータ入力"
        Label2.Text = ""
        Label3.Text = _
            "係数1に-99を入力すると、その行を削除・前詰めします。"
        dt.MinimumCapacity = Nequa ’データサイズ指定
        dt.Columns.Add("等式番号", GetType(String)) ’テーブル名の定義
        For i = 1 To N
            ColName = "係数" & LTrim(Str(i))
            dt.Columns.Add(ColName, GetType(String))
        Next
        dt.Columns.Add("右辺の値", GetType(String))
        For K = 1 To Nequa
            Dim dr As DataRow = dt.NewRow
            dr(0) = Str(K) ’文字でデータを代入
            For i = 1 To N
                dr(i) = Str(Tke(K, i))
            Next
            dr(N + 1) = Str(Tfe(K))
            dt.Rows.Add(dr) 'データ行の追加
        Next K
        ’データテーブルをデータグリッドに表示する。
        Dtx.Columns.Clear()
        Dtx = dt
        DataGrid1.DataSource = Dtx
        ’長い行は、カーソルの動きによってスクロールさせるため
        ’先頭行が固定となる現象の対応
        If Inum < DataGrid1.RowCount Then DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub
    ''' <summary>
    ''' Reads every row back into Tke/Tfe and counts the rows whose first coefficient is not -99. If
    ''' any row is flagged, the arrays are copied out, re-created at the smaller size, and the kept
    ''' rows are copied back in order. For example, Nequa=3 with row 2 flagged gives KP=2, so old
    ''' rows 1 and 3 become rows 1 and 2.
    ''' </summary>
    Private Sub EDatStore()
        Dim i As Integer, J As Integer, K As Integer, KP As Integer
        KP = 0
        For i = 1 To Nequa
            J = i - 1
            For K = 1 To N
                ' Table column K is coefficient K because column 0 is the row number.
                Tke(i, K) = Val(Dtx.Rows(J)(K))
            Next
            Tfe(i) = Val(Dtx.Rows(J)(N + 1))
            ’係数1が-99の等式は削除対象
            If Tke(i, 1) <> -99 Then
                KP = KP + 1
            End If
        Next
        ’係数1が-99の等式があった場合の再設定操作
        If KP < Nequa Then
            Dim Tk2(,) As Single, Tf2() As Single
            ReDim Tk2(Nequa, N)
            ReDim Tf2(Nequa)
            Dim i2 As Integer, K2 As Integer
            If Nequa > 0 Then
                For i2 = 1 To Nequa
                    For K2 = 1 To N
                        Tk2(i2, K2) = Tke(i2, K2)
                    Next
                    Tf2(i2) = Tfe(i2)
                Next
            End If
            ' ReDim without Preserve clears the arrays, which is why the rows were first copied
            ' into Tk2/Tf2.
            ReDim Tke(KP, N)
            ReDim Tfe(KP)
            KP = 0
            For i2 = 1 To Nequa
                If Tk2(i2, 1) <> -99 Then
                    KP = KP + 1
                    For K2 = 1 To N
                        Tke(KP, K2) = Tk2(i2, K2)
                    Next
                    Tfe(KP) = Tf2(i2)
                End If
            Next
            ' KP may be 0 when every row is flagged, which leaves an empty equality table.
            Nequa = KP
            Nequab = KP
        End If
    End Sub
    ''' <summary>
    ''' A two-column table in which row i-1 shows C(i).
    ''' </summary>
    Private Sub GDatDisp() ’目的関数データの表示
        ’データグリッド用のデータテーブルを作成
        Dim dt As New DataTable()
        Dim i As Integer
        Label1.Text = "目的関数ﾃﾞｰﾀの入力"
        Label2.Text = ""
        Label3.Text = ""
        dt.MinimumCapacity = N ’データサイズ指定
        dt.Columns.Add("変数番号", GetType(String)) ’テーブル名の定義
        dt.Columns.Add("係数", GetType(String)) ’テーブル名の定義
        For i = 1 To N
            Dim dr As DataRow = dt.NewRow
            dr(0) = Str(i)
            dr(1) = Str(C(i))
            dt.Rows.Add(dr)
        Next
        ’データテーブルをデータグリッドに表示する。
        Dtx.Columns.Clear()
        Dtx = dt
        DataGrid1.DataSource = Dtx
        ’長い行は、カーソルの動きによってスクロールさせるため
        ’先頭行が固定となる現象の対応
        If Inum < DataGrid1.RowCount Then DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub
    ''' <summary>
    ''' Stage 2 has no -99 deletion rule, so -99 is stored as an ordinary coefficient.
    ''' </summary>
    Private Sub GDatStore()
        Dim i As Integer
        For i = 1 To N
            C(i) = Val(Dtx.Rows(i - 1)(1))
        Next
    End Sub
    ''' <summary>
    ''' Pastes clipboard text into the current stage's arrays, starting at the current cell; the
    ''' table never grows. Line feeds are removed and lines are split on carriage returns, so both
    ''' CRLF and CR breaks work. Fields within a line are split on tabs or commas.
    ''' </summary>
    Private Sub PasteTreat()
        Dim i As Integer, K As Integer, I2 As Integer, K2 As Integer
        Dim SpRowD(), SpRowB() As String
        Dim separE1(), separE2() As Char

        ’行ごとの分割のための区切り文字（改行）
        separE1 = New Char() {ControlChars.Cr}
        ’列ごとの分割のための区切り文字（タブとカンマ）
        separE2 = New Char() {ControlChars.Tab, ","c}

        If DataGrid1.CurrentCell Is Nothing Then Exit Sub ’行の無い表
        ’クリップボードのデータの形式チェック（空のときは Nothing）
        If Windows.Forms.Clipboard.GetDataObject Is Nothing OrElse Not Windows.Forms.Clipboard.GetDataObject.GetDataPresent( _
        DataFormats.Text) Then
            MsgBox("クリップボードのデータ形式が違います！", _
            MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If

        ’クリップボードの複数行の文字列を行ごとに分割
        SpRowB = Windows.Forms.Clipboard.GetText().Replace(vbLf, "").Split(separE1)
        Dim Ln1 As Integer, Rn1 As Integer
        Ln1 = SpRowB.Length ’貼り付けデータの複数行数を読み込む
        ' An empty clipboard string splits into one empty line, so Ln1 becomes 0 and no values are
        ' pasted, although the backup and redraw still happen.
        If SpRowB(Ln1 - 1) = "" Then ’末行はデータがないのを読み飛ばす
            Ln1 = Ln1 - 1
        End If
        Dim Grid1Col As Integer, Grid1Row As Integer
        Dim Grid1Rmax As Integer, Grid1Cmax As Integer
        ’データグリッドの現在の選択行列位置の読み込み
        Grid1Col = DataGrid1.CurrentCell.ColumnIndex
        Grid1Row = DataGrid1.CurrentCell.RowIndex
        ' In both constraint stages, grid column 1 holds the -99 deletion flag. Each flagged row
        ' above the cursor disappears in the Store call below, so the start row moves up by one
        ' per flagged row. For example, a cursor on row 4 with rows 1 and 2 flagged starts the
        ' paste at row 2.
        For i = 0 To DataGrid1.CurrentCell.RowIndex - 1 ’上の-99の行は詰められるので開始行を上げる
            If KStage < 2 AndAlso Val(Dtx.Rows(i)(1)) = -99 Then Grid1Row -= 1
        Next
        Inum = Grid1Row ’処理の開始位置
        Jnum = Grid1Col
        KStageP = KStage ’貼りつけ時の状態記録（違った時はデータを戻させる）

        ’データの種類ごとのテーブルへのデータセットの開始処理
        Select Case KStage
            Case 0 ’制約式の場合
                ' Stores the grid first so unsaved edits and -99 deletions reach the arrays before
                ' the paste writes over them, and the row limit below counts only the kept rows.
                ' Redrawing makes the grid, and so the backup below, hold only the kept rows.
                RDatStore()
                RDatDisp()
                ’データグリッドの行数値
                Grid1Rmax = Nrest - 1
                Grid1Cmax = N + 2
            Case 1 ’等式制約の場合
                ' Same store-then-redraw step as for inequalities, so that deleted equations are
                ' gone before the backup and the row limit.
                EDatStore()
                EDatDisp()
                ’データグリッドの行数値
                Grid1Rmax = Nequa - 1
                Grid1Cmax = N + 1
            Case 2 ’目的関数の場合
                ' No rows can be deleted here, so the grid already matches the arrays and needs no
                ' redraw.
                GDatStore()
                ’データグリッドの行数値
                Grid1Rmax = N - 1
                Grid1Cmax = 1
        End Select

        ’貼りつけ前の文字列配列のバックアップ
        ReDim DataBuf(Grid1Cmax, Grid1Rmax)
        For i = 0 To Grid1Rmax
            For K = 1 To Grid1Cmax
                DataBuf(K, i) = DataGrid1.Item(K, i).Value
            Next
        Next

        Select Case KStage
            Case 0 ’制約式の場合
                For i = 0 To Ln1 - 1 ’貼り付けデータの行ループ
                    I2 = Grid1Row + i ’データグリッドの貼りつけ開始行位置
                    ' Clipboard lines past the last table row are dropped rather than added as new
                    ' rows.
                    If I2 > Grid1Rmax Then Exit For
                    Rn1 = I2 + 1
                    SpRowD = SpRowB(i).Split(separE2) ’列ごとに分割
                    For K = 0 To SpRowD.Length - 1 ’分割後のデータ数のループ
                        K2 = Grid1Col + K ’データグリッドの貼りつけ開始列位置
                        ' Fields landing outside columns 1 to Grid1Cmax, including the row-number
                        ' column, are skipped. For example, with N=2 and a start at column 2, the
                        ' line "3,4,5" sets Tk(r,1)=3, Tk(r,2)=4 and Tf(r)=5.
                        If K2 <= Grid1Cmax And K2 > 0 Then
                            If K2 = 1 Then ’不等式の種類（≦,≧の数）
                                KindRest(Rn1) = _
                                Val(SpRowD(K))
                            ElseIf K2 < N + 2 Then ’各不等式の係数
                                Tk(Rn1, K2 - 1) = Val(SpRowD(K))
                            Else ’不等式右辺の値
                                Tf(Rn1) = Val(SpRowD(K))
                            End If
                        End If
                    Next K
                Next i
                RDatDisp()
            Case 1 ’等式制約の場合
                For i = 0 To Ln1 - 1 ’貼り付けデータの行ループ
                    I2 = Grid1Row + i ’データグリッドの貼りつけ開始行位置
                    If I2 > Grid1Rmax Then Exit For
                    Rn1 = I2 + 1
                    SpRowD = SpRowB(i).Split(separE2) ’列ごとに分割
                    For K = 0 To SpRowD.Length - 1 ’分割後のデータ数のループ
                        K2 = Grid1Col + K ’データグリッドの貼りつけ開始列位置
                        If K2 <= Grid1Cmax And K2 > 0 Then
                            ' Grid column K2 is coefficient K2 up to N, and column N+1 is the
                            ' right-hand side.
                            If K2 <= N Then ’各等式の係数
                                Tke(Rn1, K2) = Val(SpRowD(K))
                            Else ’等式右辺の値
                                Tfe(Rn1) = Val(SpRowD(K))
                            End If
                        End If
                    Next K
                Next i
                EDatDisp()
            Case 2 ’目的関数の場合
                For i = 0 To Ln1 - 1 ’貼り付けデータの行ループ
                    I2 = Grid1Row + i ’データグリッドの貼りつけ開始行位置
                    If I2 > Grid1Rmax Then Exit For
                    Rn1 = I2 + 1
                    SpRowD = SpRowB(i).Split(separE2) ’列ごとに分割
                    For K = 0 To SpRowD.Length - 1 ’分割後のデータ数のループ
                        K2 = Grid1Col + K ’データグリッドの貼りつけ開始列位置
                        If K2 <= Grid1Cmax And K2 > 0 Then
                            ' Only column 1 takes a value, so a paste starting at column 0 uses
                            ' each line's second field.
                            C(Rn1) = Val(SpRowD(K))
                        End If
                    Next K
                Next i
                GDatDisp()
        End Select

        ' Puts the cursor back on the paste's start cell after the redraw, provided that row still
        ' exists.
        If Inum < DataGrid1.RowCount Then DataGrid1.CurrentCell = DataGrid1(Jnum, Inum)
    End Sub
    ''' <summary>
    ''' Column 1 holds the kind (-1 for ≦, 1 for ≧), column K+1 holds coefficient K and column N+2
    ''' holds the right-hand side; RDatStore and PasteTreat rely on this layout.
    ''' </summary>
    Private Sub RDatDisp() ’不等式データの表示
        ’データグリッド用のデータテーブルを作成
        Dim dt As New DataTable()
        Dim ColName As String, K As Integer, i As Integer
        Label1.Text = "不等式制約のデータ入力"
        Label2.Text = "［式の種別］-1:≦の不等式、1:≧の不等式"
        Label3.Text = _
            "式の種別に-99を入力すると、その行を削除・前詰めします。"
        dt.MinimumCapacity = Nrest ’データサイズ指定
        dt.Columns.Add("式番号", GetType(String)) ’テーブル名の定義
        dt.Columns.Add("式の種別", GetType(String)) ’テーブル名の定義
        For K = 1 To N
            ColName = "係数" & LTrim(Str(K))
            dt.Columns.Add(ColName, GetType(String))
        Next
        dt.Columns.Add("右辺の値", GetType(String))
        For i = 1 To Nrest
            Dim dr As DataRow = dt.NewRow
            '式の番号の変換
            dr(0) = Str(i)
            dr(1) = Str(KindRest(i))
            For K = 1 To N
                dr(K + 1) = Str(Tk(i, K))
            Next K
            dr(N + 2) = Str(Tf(i))
            dt.Rows.Add(dr) 'データ行の追加
        Next i
        ’データテーブルをデータグリッドに表示する。
        Dtx = dt
        DataGrid1.DataSource = Dtx
        ’長い行は、カーソルの動きによってスクロールさせるため
        ’先頭行が固定となる現象の対応
        If Inum < DataGrid1.RowCount Then DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub
    ''' <summary>
    ''' Works like EDatStore, except that a kind of -99 flags a row for deletion, and the packed
    ''' count is written to both Nrest and Nrestb.
    ''' </summary>
    Private Sub RDatStore()
        Dim i As Integer, K As Integer, I2 As Integer, I3 As Integer
        I2 = 0
        For i = 1 To Nrest
            I3 = i - 1
            ’不等式の種類（≦,≧の数）
            KindRest(i) = Val(Dtx.Rows(I3)(1))
            For K = 1 To N ’各不等式の係数のデータ
                Tk(i, K) = Val(Dtx.Rows(I3)(K + 1))
            Next
            Tf(i) = Val(Dtx.Rows(I3)(N + 2)) ’不等式右辺の値
            If KindRest(i) <> -99 Then I2 += 1
        Next
        ’式の種別が-99の式があった場合の再設定操作
        If I2 < Nrest Then
            Dim Kind2() As Integer, Tk2(,) As Single, Tf2() As Single
            ReDim Kind2(Nrest)
            ReDim Tk2(Nrest, N)
            ReDim Tf2(Nrest)
            Dim i4 As Integer, K2 As Integer
            If Nrest > 0 Then
                For i4 = 1 To Nrest
                    Kind2(i4) = KindRest(i4)
                    For K2 = 1 To N
                        Tk2(i4, K2) = Tk(i4, K2)
                    Next
                    Tf2(i4) = Tf(i4)
                Next
            End If
            ReDim KindRest(I2)
            ReDim Tk(I2, N)
            ReDim Tf(I2)
            I2 = 0
            For i4 = 1 To Nrest
                If Kind2(i4) <> -99 Then
                    I2 += 1
                    KindRest(I2) = Kind2(i4)
                    For K2 = 1 To N
                        Tk(I2, K2) = Tk2(i4, K2)
                    Next
                    Tf(I2) = Tf2(i4)
                End If
            Next
            Nrest = I2
            Nrestb = I2
        End If
    End Sub

    ''' <summary>
    ''' Stores the current table, advances KStage and shows the next table from its top-left corner;
    ''' at stage 3 it opens LProgDat1 and closes this form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ’データに変化があった場合は現在の表を記録する
        If Kchange > 0 Then
            Select Case KStage
                Case 0
                    RDatStore()
                Case 1
                    EDatStore()
                Case 2
                    GDatStore()
            End Select
        End If
        KStage = KStage + 1
        ’等式制約がない場合は目的関数の入力へ進む
        If KStage = 1 And Nequa = 0 Then
            KStage = 2
        End If
        Inum = 0
        Jnum = 0
        Kchange = 0
        Select Case KStage
            Case 1
                EDatDisp()
            Case 2
                GDatDisp()
            Case 3
                Dim Frm As New LProgDat1
                Frm.Show()
                Close()
        End Select
    End Sub

    ''' <summary>
    ''' Leaves for LProgDat1 without storing the current table.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Frm As New LProgDat1
        Frm.Show()
        Close()
    End Sub

    ''' <summary>
    ''' Every session starts at the inequality table, with Inum and Jnum at their default of 0.
    ''' </summary>
    Private Sub LProgDat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KStage = 0
        RDatDisp()
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        ’Ctrl+Vで貼り付け処理
        If (e.Modifiers And Keys.Control) = Keys.Control AndAlso e.KeyCode = Keys.V Then
            PasteTreat()
        End If
        KdataChange = 1
        Kchange = 1
    End Sub

    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        If Not DataGrid1.ContainsFocus Then DataGrid1.Focus() ’ボタンで編集が終わると入力先が無くなるため
        KdataChange = 1
        Kchange = 1
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If DataGrid1.CurrentCell Is Nothing Then Exit Sub ’行の無い表
        ' Copies the selected cells; their text form uses tabs and line breaks, so PasteTreat can
        ' read it back.
        Windows.Forms.Clipboard.SetDataObject(DataGrid1.GetClipboardContent())
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Kchange is not set here, but the pasted values already sit in the arrays because
        ' PasteTreat writes them there directly.
        PasteTreat()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Restores the arrays to how they were before the last paste in this stage.
        CancelTreat()
    End Sub

End Class
