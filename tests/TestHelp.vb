' テストの補助：メッセージボックスを閉じる、データファイルを作る、結果ファイルを読む
Module TestHelp

    ''' <summary>
    ''' The list is cleared at the start of each Dismiss call.
    ''' </summary>
    Public Captions As New List(Of String) ’閉じたメッセージボックスの見出し

    ’act の間に出たメッセージボックスを閉じ、その見出しを Captions に記録する
    Sub Dismiss(ByVal act As Action)
        Captions.Clear()
        ' The Tick event runs on the UI thread and keeps firing while a modal box pumps messages,
        ' so boxes opened inside act get closed.
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               ' ToList takes a copy because closing a form changes OpenForms
                               ' during the loop.
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Only forms whose type is named MessageBoxForm are recorded
                                   ' and closed; other open forms are left alone.
                                   If F.GetType().Name = "MessageBoxForm" Then
                                       Captions.Add(F.Text)
                                       F.Close()
                                   End If
                               Next
                           End Sub
        T.Start()
        Try
            act()
        Finally
            ' Finally stops the timer even when act throws.
            T.Stop()
        End Try
    End Sub

    ’テスト用ファイルの場所（プログラムのフォルダ＝出力先）
    Function Pth(ByVal name As String) As String
        ' This is the same folder the menu uses as DirOpen, so the backup and state files land
        ' beside the test files.
        Return IO.Path.Combine(Application.StartupPath, name)
    End Function

    ’データファイルの本文：rest は「種別,係数…,右辺」、equa は「係数…,右辺」、cc は係数をカンマ区切りで
    Function DataText(ByVal kv As Integer, ByVal ke As Integer, ByVal cc As String, ByVal rest() As String, ByVal equa() As String) As String
        Dim Cs() As String = cc.Split(","c)
        ' Counts come from the array lengths, so cc "3,2" gives 2 variables. The equality header
        ' is written only when there are equality rows.
        Dim s As String = "プログラム名,LinearProg" & vbCrLf & "テスト" & vbCrLf & "変数の数," & Cs.Length & vbCrLf &
            "不等式制約の数," & rest.Length & vbCrLf & "等式制約の数," & equa.Length & vbCrLf &
            "変数の非負制約の有無（0:なし、1:有り）," & kv & vbCrLf & "目的関数の種別（0:最小化、1:最大化）," & ke & vbCrLf & "＜不等式制約＞" & vbCrLf
        For i As Integer = 1 To rest.Length
            ' Each row is prefixed with its 1-based number.
            s &= i & "," & rest(i - 1) & vbCrLf
        Next
        If equa.Length > 0 Then s &= "＜等式制約＞" & vbCrLf
        For i As Integer = 1 To equa.Length
            s &= i & "," & equa(i - 1) & vbCrLf
        Next
        s &= "＜目的関数＞" & vbCrLf
        For i As Integer = 1 To Cs.Length
            s &= i & "," & Cs(i - 1) & vbCrLf
        Next
        Return s
    End Function

    ’データファイルを書いて読み込む
    Function LoadData(ByVal kv As Integer, ByVal ke As Integer, ByVal cc As String, ByVal rest() As String, Optional ByVal equa() As String = Nothing) As String
        Dim f As String = Pth("t_data.csv")
        ' Leaving out equa gives an empty array, so the file has no equality section.
        IO.File.WriteAllText(f, DataText(kv, ke, cc, rest, If(equa, New String() {})))
        DirOpen = Application.StartupPath
        DfileInputU(f)
        Return f
    End Function

    ’表のセルに値を入れ、キー操作と同じく変更フラグを立てる
    Sub SetCell(ByVal F As LProgDat2, ByVal col As Integer, ByVal row As Integer, ByVal v As String)
        F.DataGrid1.CurrentCell = F.DataGrid1(col, row)
        F.DataGrid1.CurrentCell.Value = v
        ' ShiftKey sends a key press without moving the cell, so the form handles the edit as it
        ' does a typed one.
        Key(F, Keys.ShiftKey)
    End Sub

    Sub Key(ByVal F As LProgDat2, ByVal k As Keys)
        Raise(F.DataGrid1, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ’コントロールのイベントを、ユーザの操作と同じく On… メソッドで起こす
    Sub Raise(ByVal Ctl As Control, ByVal name As String, ByVal e As EventArgs)
        ' GetMethod finds the protected Control method by name, so handlers run exactly as they do
        ' for real input.
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, {e})
    End Sub

    Function OpenForm(Of T As Form)() As T
        ' This returns the most recently opened form of type T, or Nothing when none is open.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

End Module
