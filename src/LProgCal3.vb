''' <summary>
''' Solves a linear program with a two-phase simplex method as soon as the form loads, then writes
''' the result and shows a summary. Load first calls SpecialCheck. It then calls InitialSet or
''' InitialSetS to build the tableau Amat, the basis list Kbase and the artificial list Kart. Next
''' it calls Simplex, which runs SimpCalc once per phase. Last, ResFileU or ResFileSU reads the
''' variable values back out of Amat. Each step reads the fields the previous one filled, so the
''' calls only work in this order; the writer SwK is opened by the result routine and closed by Load
''' after it appends a timing line.
''' </summary>
Public Class LProgCal3
    ''' <summary>
    ''' Opened by ResFileU or ResFileSU and left open so that Load can append the END line and close
    ''' it.
    ''' </summary>
    Dim SwK As System.IO.StreamWriter
    ''' <summary>
    ''' Set to 1 by SpecialCheck when any entry of C is exactly zero; nothing here sets it back, so
    ''' Load resets it to 0 before the check.
    ''' </summary>
    Dim Kspecial As Integer
    ''' <summary>
    ''' For each tableau row, the column of its artificial variable, or 0 when the row has none;
    ''' SimpCalc never lets a column listed here enter the basis.
    ''' </summary>
    Dim Kart() As Integer
    ''' <summary>
    ''' Per variable, 1 where C is nonzero and 0 where it is zero; it is only allocated by
    ''' SpecialCheck when Kspecial is set, and only InitialSetS reads it.
    ''' </summary>
    Dim KvarSet() As Integer
    ''' <summary>
    ''' Row kinds after sign normalization: a negative value gives the row one +1 column that starts
    ''' basic, and any other value gives a -1 column plus an artificial +1 column.
    ''' </summary>
    Dim KindRX() As Integer
    ''' <summary>
    ''' For each row, the column currently basic in it; the result routines map right-hand sides to
    ''' variables through this.
    ''' </summary>
    Dim Kbase() As Integer
    ''' <summary>
    ''' Tableau: column 0 holds the right-hand sides, row 0 the objective, rows 1..mset the
    ''' constraints and row mset+1 the phase-1 row filled in by Simplex.
    ''' </summary>
    Dim Amat(,) As Double
    Dim TfX() As Double
    Dim TfeX() As Double
    Dim TkX(,) As Double
    Dim TkeX(,) As Double
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Builds Amat and returns, through its ByRef parameters, kind (1 if any artificial column was
    ''' added), mset (the constraint row count) and nn (the last column used, counting slack,
    ''' surplus and artificial columns).
    ''' </summary>
    Sub InitialSet(ByRef kind As Integer, ByRef mset As Integer, ByRef nn As Integer)
        ' Amat(m,n)作成
        Dim K1 As Integer, K2 As Integer, K3 As Integer, K4 As Integer
        ReDim KindRX(Nrest)
        ReDim TfX(Nrest)
        ReDim TkX(Nrest, N)
        ' <<<< 制約データをセットする
        For K1 = 1 To Nrest
            ' A row whose right-hand side is negative is negated so that every starting basic
            ' value is nonnegative; negating also reverses the inequality, so the kind flips, e.g.
            ' Tf = -5 with KindRest -1 becomes 5 with kind 1.
            If Tf(K1) < 0 Then
                ' 制約の型変更
                If KindRest(K1) < 0 Then
                    KindRX(K1) = 1
                Else
                    KindRX(K1) = -1
                End If
                TfX(K1) = -Tf(K1)
                For K2 = 1 To N
                    TkX(K1, K2) = -Tk(K1, K2)
                Next
            Else
                KindRX(K1) = KindRest(K1)
                TfX(K1) = Tf(K1)
                For K2 = 1 To N
                    TkX(K1, K2) = Tk(K1, K2)
                Next
            End If
        Next
        ' Equations are negated the same way but need no kind change, since a negated equation is
        ' still an equation.
        If Nequa > 0 Then
            ReDim TfeX(Nequa)
            ReDim TkeX(Nequa, N)
            For K1 = 1 To Nequa
                If Tfe(K1) < 0 Then
                    ' 制約の型変更
                    TfeX(K1) = -Tfe(K1)
                    For K2 = 1 To N
                        TkeX(K1, K2) = -Tke(K1, K2)
                    Next
                Else
                    TfeX(K1) = Tfe(K1)
                    For K2 = 1 To N
                        TkeX(K1, K2) = Tke(K1, K2)
                    Next
                End If
            Next
        End If
        ' With KindVar 0 each variable gets two columns, 2k-1 with its coefficient and 2k with the
        ' negation, and the results report the first minus the second, so the variable can take
        ' either sign.
        If KindVar = 0 Then
            nn = 2 * N  ' 非負変数
        Else
            nn = N
        End If
        mset = Nrest + Nequa
        ReDim Kart(mset)
        ReDim Kbase(mset)
        ' The width nn + 2*mset covers the worst case of two added columns per row; row mset+1 is
        ' left zero here for Simplex to build the phase-1 row in.
        ReDim Amat(mset + 1, nn + 2 * mset)
        ' kind turns to 1 as soon as any artificial column is added, which tells Simplex to run
        ' phase 1.
        kind = 0
        ' <<<< 等式部分と目的関数をセットする
        If KindVar = 0 Then
            For K1 = 1 To Nrest
                For K2 = 1 To N
                    K3 = 2 * K2 - 1
                    Amat(K1, K3) = TkX(K1, K2)
                    Amat(K1, K3 + 1) = -TkX(K1, K2)
                Next
                Amat(K1, 0) = TfX(K1)
                ' Trace with N = 2 and KindVar 0: nn starts at 4; a kind -1 row puts +1 in column
                ' 5, which is basic; a following row of another kind puts -1 in column 6 and +1 in
                ' column 7, and column 7 goes into both Kbase and Kart.
                nn = nn + 1
                If KindRX(K1) < 0 Then
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                Else
                    kind = 1
                    Amat(K1, nn) = -1.0
                    nn = nn + 1
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                    Kart(K1) = nn
                End If
            Next
            ' Equation rows get only an artificial column, so kind is forced to 1.
            If Nequa > 0 Then
                kind = 1
                For K1 = 1 To Nequa
                    K4 = Nrest + K1
                    For K2 = 1 To N
                        K3 = 2 * K2 - 1
                        Amat(K4, K3) = TkeX(K1, K2)
                        Amat(K4, K3 + 1) = -TkeX(K1, K2)
                    Next
                    Amat(K4, 0) = TfeX(K1)
                    nn = nn + 1
                    Amat(K4, nn) = 1.0
                    Kbase(K4) = nn
                    Kart(K4) = nn
                Next
            End If
            '･･･ 目的関数セット
            If KindEval = 0 Then
                For K2 = 1 To N
                    K3 = 2 * K2 - 1
                    Amat(0, K3) = C(K2)
                    Amat(0, K3 + 1) = -C(K2)
                Next
            Else
                For K2 = 1 To N
                    K3 = 2 * K2 - 1
                    Amat(0, K3) = -C(K2)
                    Amat(0, K3 + 1) = C(K2)
                Next
            End If
        Else
            ' Same layout as above, but with one column per variable, so column K2 is the variable
            ' itself.
            For K1 = 1 To Nrest
                For K2 = 1 To N
                    Amat(K1, K2) = TkX(K1, K2)
                Next
                Amat(K1, 0) = TfX(K1)
                nn = nn + 1
                If KindRX(K1) < 0 Then
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                Else
                    kind = 1
                    Amat(K1, nn) = -1.0
                    nn = nn + 1
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                    Kart(K1) = nn
                End If
            Next
            If Nequa > 0 Then
                kind = 1
                For K1 = 1 To Nequa
                    K4 = Nrest + K1
                    For K2 = 1 To N
                        Amat(K4, K2) = TkeX(K1, K2)
                    Next
                    Amat(K4, 0) = TfeX(K1)
                    nn = nn + 1
                    Amat(K4, nn) = 1.0
                    Kbase(K4) = nn
                    Kart(K4) = nn
                Next
            End If
            '･･･ 目的関数セット
            If KindEval = 0 Then
                For K2 = 1 To N
                    Amat(0, K2) = C(K2)
                Next
            Else
                For K2 = 1 To N
                    Amat(0, K2) = -C(K2)
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds the same tableau as InitialSet with two changes: zero entries of C are replaced by a
    ''' small value in Tcz for row 0, and the inequality rows are reordered using KvarSet before the
    ''' columns are laid out.
    ''' </summary>
    Sub InitialSetS(ByRef kind As Integer, ByRef mset As Integer, ByRef nn As Integer)
        ' Amat(m,n)作成
        Dim K1, K2, K3, K4, Ksearch, Nnn, Nzzz, Ksearchz, Kset, Kinii, Kini, Kapp As Integer
        Dim Temp, Cba, Tapp As Double
        ReDim KindRX(Nrest)
        ReDim TfX(Nrest)
        ReDim TkX(Nrest, N)
        ' <<<< 制約データをセットする
        Dim Tcz(N) As Double
        Temp = 0.0001  ' 0要素の置き換え係数
        Cba = 0.0
        ' 係数が0となっているもので最も小さい絶対値（係数が0以外のもの）を求める
        For K2 = 1 To N
            Tcz(K2) = C(K2)
            If Tcz(K2) <> 0.0 Then
                Tapp = System.Math.Abs(Tcz(K2))
                If Cba = 0.0 Then
                    Cba = Tapp
                ElseIf Tapp < Cba Then
                    Cba = Tapp
                End If
            End If
        Next
        Cba = Cba * Temp
        For K2 = 1 To N
            If Tcz(K2) = 0.0 Then
                Tcz(K2) = Cba
            End If
        Next
        ' The rows are normalized before they are reordered, so the swaps below move normalized
        ' rows together with their kinds.
        For K1 = 1 To Nrest
            If Tf(K1) < 0 Then
                ' 制約の型変更
                If KindRest(K1) < 0 Then
                    KindRX(K1) = 1
                Else
                    KindRX(K1) = -1
                End If
                TfX(K1) = -Tf(K1)
                For K2 = 1 To N
                    TkX(K1, K2) = -Tk(K1, K2)
                Next
            Else
                KindRX(K1) = KindRest(K1)
                TfX(K1) = Tf(K1)
                For K2 = 1 To N
                    TkX(K1, K2) = Tk(K1, K2)
                Next
            End If
        Next

        ' ---- 基底すべき変数の順に制約を並べ替える -----
        ' ・基底すべき変数がある制約を上に並べる
        ' ・基底すべき変数がある制約＝＞基底すべき変数の非ゼロ係数の数が小さい
        '   ものを上に移す
        ' 基底すべき変数の数
        Kset = 0
        ' Kset counts the variables with a zero entry in C and bounds the number of reordering
        ' passes.
        For K2 = 1 To N
            If KvarSet(K2) = 0 Then
                Kset = Kset + 1
            End If
        Next
        Kini = 1    ' 制約順序の先頭のオフセット
        Kinii = 1   ' 制約基準の変数番号
        Do
            Ksearch = 0
            ' A row is a candidate only when all its coefficients on KvarSet-0 variables are zero
            ' (Nnn stays 0); among the candidates, the row with the fewest nonzero coefficients on
            ' the other variables wins, and the earliest row wins ties.
            For K1 = Kini To Nrest
                ' 基底すべき変数（変数番号 Kinii）の係数が非ゼロのものを探す
                Nnn = 0
                For K2 = 1 To N
                    If KvarSet(K2) = 0 Then
                        If TkX(K1, K2) <> 0.0 Then
                            Nnn = 1
                            Exit For
                        End If
                    End If
                Next
                If Nnn = 0 Then
                    ' 基底すべき変数の係数が非ゼロのもの
                    Nzzz = 0
                    For K2 = 1 To N
                        If KvarSet(K2) > 0 Then
                            If TkX(K1, K2) <> 0.0 Then
                                Nzzz = Nzzz + 1
                            End If
                        End If
                    Next
                    If Ksearch = 0 Then
                        Ksearch = K1
                        Ksearchz = Nzzz
                    Else
                        If Nzzz < Ksearchz Then
                            Ksearch = K1
                            Ksearchz = Nzzz
                        End If
                    End If
                End If
            Next
            ' The row found is swapped up to position Kini together with its right-hand side and
            ' kind, unless it is there already. Kini moves on whenever a row is found. Kinii only
            ' counts passes, so at most Kset passes are made.
            If Ksearch > 0 Then
                ' 位置交換する
                If Ksearch > Kini Then
                    For K2 = 1 To N
                        Tapp = TkX(Kini, K2)
                        TkX(Kini, K2) = TkX(Ksearch, K2)
                        TkX(Ksearch, K2) = Tapp
                    Next
                    Tapp = TfX(Kini)
                    TfX(Kini) = TfX(Ksearch)
                    TfX(Ksearch) = Tapp
                    Kapp = KindRX(Kini)
                    KindRX(Kini) = KindRX(Ksearch)
                    KindRX(Ksearch) = Kapp
                End If
                ' 次の候補へ
                Kini = Kini + 1
            End If
            Kinii = Kinii + 1
        Loop Until Kinii > Kset Or Kini > Nrest

        ' Equation rows are not reordered and keep their order after the inequality rows.
        If Nequa > 0 Then
            ReDim TfeX(Nequa)
            ReDim TkeX(Nequa, N)
            For K1 = 1 To Nequa
                If Tfe(K1) < 0 Then
                    ' 制約の型変更
                    TfeX(K1) = -Tfe(K1)
                    For K2 = 1 To N
                        TkeX(K1, K2) = -Tke(K1, K2)
                    Next
                Else
                    TfeX(K1) = Tfe(K1)
                    For K2 = 1 To N
                        TkeX(K1, K2) = Tke(K1, K2)
                    Next
                End If
            Next
        End If
        ' From here the layout matches InitialSet line for line, except that row 0 takes Tcz
        ' instead of C, so a change to one layout has to be made in both methods.
        If KindVar = 0 Then
            nn = 2 * N  ' 非負変数
        Else
            nn = N
        End If
        mset = Nrest + Nequa
        ReDim Kart(mset)
        ReDim Kbase(mset)
        ReDim Amat(mset + 1, nn + 2 * mset)
        kind = 0
        ' <<<< 等式部分と目的関数をセットする
        If KindVar = 0 Then
            For K1 = 1 To Nrest
                For K2 = 1 To N
                    K3 = 2 * K2 - 1
                    Amat(K1, K3) = TkX(K1, K2)
                    Amat(K1, K3 + 1) = -TkX(K1, K2)
                Next
                Amat(K1, 0) = TfX(K1)
                nn = nn + 1
                If KindRX(K1) < 0 Then
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                Else
                    kind = 1
                    Amat(K1, nn) = -1.0
                    nn = nn + 1
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                    Kart(K1) = nn
                End If
            Next
            If Nequa > 0 Then
                kind = 1
                For K1 = 1 To Nequa
                    K4 = Nrest + K1
                    For K2 = 1 To N
                        K3 = 2 * K2 - 1
                        Amat(K4, K3) = TkeX(K1, K2)
                        Amat(K4, K3 + 1) = -TkeX(K1, K2)
                    Next
                    Amat(K4, 0) = TfeX(K1)
                    nn = nn + 1
                    Amat(K4, nn) = 1.0
                    Kbase(K4) = nn
                    Kart(K4) = nn
                Next
            End If
            '･･･ 目的関数セット
            If KindEval = 0 Then
                For K2 = 1 To N
                    K3 = 2 * K2 - 1
                    ' Because row 0 holds Tcz, the final Amat(0,0) includes the substituted terms,
                    ' which is why ResFileSU recomputes the objective from C.
                    Amat(0, K3) = Tcz(K2)
                    Amat(0, K3 + 1) = -Tcz(K2)
                Next
            Else
                For K2 = 1 To N
                    K3 = 2 * K2 - 1
                    Amat(0, K3) = -Tcz(K2)
                    Amat(0, K3 + 1) = Tcz(K2)
                Next
            End If
        Else
            For K1 = 1 To Nrest
                For K2 = 1 To N
                    Amat(K1, K2) = TkX(K1, K2)
                Next
                Amat(K1, 0) = TfX(K1)
                nn = nn + 1
                If KindRX(K1) < 0 Then
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                Else
                    kind = 1
                    Amat(K1, nn) = -1.0
                    nn = nn + 1
                    Amat(K1, nn) = 1.0
                    Kbase(K1) = nn
                    Kart(K1) = nn
                End If
            Next
            If Nequa > 0 Then
                kind = 1
                For K1 = 1 To Nequa
                    K4 = Nrest + K1
                    For K2 = 1 To N
                        Amat(K4, K2) = TkeX(K1, K2)
                    Next
                    Amat(K4, 0) = TfeX(K1)
                    nn = nn + 1
                    Amat(K4, nn) = 1.0
                    Kbase(K4) = nn
                    Kart(K4) = nn
                Next
            End If
            '･･･ 目的関数セット
            If KindEval = 0 Then
                For K2 = 1 To N
                    Amat(0, K2) = Tcz(K2)
                Next
            Else
                For K2 = 1 To N
                    Amat(0, K2) = -Tcz(K2)
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads the solution out of the tableau, writes it with the FileOpen and WriteLine file
    ''' functions, and builds the CalcRes summary shown in the message box.
    ''' </summary>
    Private Sub ResFilex(ByVal mset As Integer, ByRef z As Single)
        ' ファイル出力
        Dim Sout As String
        Dim K1 As Integer, K2 As Integer, nn1 As Integer
        Dim SVar As Single
        ' 基底変数値をセット
        If KindVar = 0 Then
            nn1 = 2 * N
        Else
            nn1 = N
        End If
        Dim Var(nn1) As Single
        For K1 = 1 To mset
            K2 = Kbase(K1)
            ' Columns beyond nn1 are slack, surplus or artificial columns and are skipped; every
            ' variable that is not basic stays 0.
            If K2 <= nn1 Then
                Var(K2) = Amat(K1, 0)
            End If
        Next
        Kfile = FreeFile()
        FileOpen(Kfile, Fy, OpenMode.Output)
        WriteLine(Kfile, "＜＜線形計画の計算結果＞＞", Title)
        WriteLine(Kfile, "［入力データファイル］", Fm)
        WriteLine(Kfile, "-----------------------------------------------")
        ' After the pivots, Amat(0,0) holds minus the row-0 function at the basis, so negating it
        ' for KindEval 0 (row 0 = C) and keeping it for KindEval 1 (row 0 = -C) both give C·x.
        z = Amat(0, 0)
        If KindEval = 0 Then
            SVar = -z
        Else
            SVar = z
        End If
        WriteLine(Kfile, "目的関数値＝", SVar)
        CalcRes = "最適の目的関数値=" & Str(SVar)
        For K1 = 1 To N
            If KindVar = 0 Then
                K2 = 2 * K1 - 1
                SVar = Var(K2) - Var(K2 + 1)
            Else
                SVar = Var(K1)
            End If
            Sout = "  X(" & LTrim(K1) & ")="
            WriteLine(Kfile, Sout, SVar)
            ' Only the first ten variables go into CalcRes; when N exceeds 10, a trailing line is
            ' appended instead of the rest.
            If K1 < 11 Then
                CalcRes = CalcRes & vbCrLf & Sout & " " & Str(SVar)
            End If
        Next
        If N > 10 Then
            CalcRes = CalcRes & vbCrLf & "以下省略"
        End If
        WriteLine(Kfile, "-----------------------------------------------")
    End Sub
    ''' <summary>
    ''' Does the same as ResFilex, but writes comma-separated lines through SwK and leaves it open,
    ''' so it must run before Load writes the END line and closes the writer.
    ''' </summary>
    Private Sub ResFileU(ByVal mset As Integer, ByRef z As Single)
        ' ファイル出力
        Dim Sout As String, SoutX As String, SoutY As String
        Dim K1 As Integer, K2 As Integer, nn1 As Integer
        Dim SVar As Single
        ' 基底変数値をセット
        If KindVar = 0 Then
            nn1 = 2 * N
        Else
            nn1 = N
        End If
        Dim Var(nn1) As Single
        For K1 = 1 To mset
            K2 = Kbase(K1)
            If K2 <= nn1 Then
                Var(K2) = Amat(K1, 0)
            End If
        Next
        SwK = New System.IO.StreamWriter(Fy)
        SoutX = "＜＜線形計画の計算結果＞＞"
        SwK.WriteLine(SoutX)
        SwK.WriteLine(Title)
        SoutX = "［入力データファイル］"
        SoutY = SoutX & "," & Fm
        SwK.WriteLine(SoutY)
        SwK.WriteLine("-----------------------------------------------")
        z = Amat(0, 0)
        If KindEval = 0 Then
            SVar = -z
        Else
            SVar = z
        End If
        SoutY = "目的関数値＝," & Str(SVar)
        SwK.WriteLine(SoutY)
        CalcRes = "最適の目的関数値=" & Str(SVar)
        For K1 = 1 To N
            If KindVar = 0 Then
                K2 = 2 * K1 - 1
                SVar = Var(K2) - Var(K2 + 1)
            Else
                SVar = Var(K1)
            End If
            Sout = "  X(" & LTrim(K1) & ")="
            SoutY = Sout & "," & Str(SVar)
            SwK.WriteLine(SoutY)
            If K1 < 11 Then
                CalcRes = CalcRes & Cr & Sout & " " & Str(SVar)
            End If
        Next

        If N > 10 Then
            CalcRes = CalcRes & Cr & "以下省略"
        End If
        SwK.WriteLine("-----------------------------------------------")
    End Sub
    ''' <summary>
    ''' Reads values the same way as ResFilex, for tableaux built by InitialSetS, but computes the
    ''' objective as the sum of C times each value, because row 0 held Tcz: with C = (3, 0) and x =
    ''' (2, 7), Tcz(2) = 0.0003, so C·x = 6 while row 0 would give 6.0021.
    ''' </summary>
    Private Sub ResFileSx(ByVal mset As Integer, ByRef z As Single)
        ' ファイル出力（特殊ケース用）
        Dim Sout As String
        Dim K1 As Integer, K2 As Integer, K3 As Integer, nn1 As Integer
        Dim SVar As Single
        ' 基底変数値をセット
        If KindVar = 0 Then
            nn1 = 2 * N
        Else
            nn1 = N
        End If
        Dim Var(nn1) As Single
        Dim Varx(N) As Single
        For K1 = 1 To mset
            K2 = Kbase(K1)
            If K2 <= nn1 Then
                Var(K2) = Amat(K1, 0)
            End If
        Next
        For K2 = 1 To N
            If KindVar = 0 Then
                K3 = 2 * K2 - 1
                SVar = Var(K3) - Var(K3 + 1)
            Else
                SVar = Var(K2)
            End If
            Varx(K2) = SVar
        Next
        Kfile = FreeFile()
        FileOpen(Kfile, Fy, OpenMode.Output)
        WriteLine(Kfile, "＜＜線形計画の計算結果＞＞", Title)
        WriteLine(Kfile, "［入力データファイル］", Fm)
        WriteLine(Kfile, "-----------------------------------------------")
        SVar = 0.0
        For K2 = 1 To N
            SVar = SVar + C(K2) * Varx(K2)
        Next
        ' z follows the sign convention of Amat(0,0), negated for KindEval 0, while the value
        ' written and put in CalcRes is C·x itself.
        If KindEval = 0 Then
            z = -SVar
        Else
            z = SVar
        End If
        WriteLine(Kfile, "目的関数値＝", SVar)
        CalcRes = "最適の目的関数値=" & Str(SVar)
        For K2 = 1 To N
            Sout = "  X(" & LTrim(K2) & ")="
            WriteLine(Kfile, Sout, Varx(K2))
            If K2 < 11 Then
                CalcRes = CalcRes & vbCrLf & Sout & " " & Str(Varx(K2))
            End If
        Next
        If N > 10 Then
            CalcRes = CalcRes & vbCrLf & "以下省略"
        End If
        WriteLine(Kfile, "-----------------------------------------------")
    End Sub
    ''' <summary>
    ''' The same computation as ResFileSx, written as comma-separated lines through SwK, which is
    ''' left open for Load to finish and close.
    ''' </summary>
    Private Sub ResFileSU(ByVal mset As Integer, ByRef z As Single)
        ' ファイル出力（特殊ケース用）
        Dim Sout As String, SoutX As String, SoutY As String
        Dim K1 As Integer, K2 As Integer, K3 As Integer, nn1 As Integer
        Dim SVar As Single
        ' 基底変数値をセット
        If KindVar = 0 Then
            nn1 = 2 * N
        Else
            nn1 = N
        End If
        Dim Var(nn1) As Single
        Dim Varx(N) As Single
        For K1 = 1 To mset
            K2 = Kbase(K1)
            If K2 <= nn1 Then
                Var(K2) = Amat(K1, 0)
            End If
        Next
        For K2 = 1 To N
            If KindVar = 0 Then
                K3 = 2 * K2 - 1
                SVar = Var(K3) - Var(K3 + 1)
            Else
                SVar = Var(K2)
            End If
            Varx(K2) = SVar
        Next
        SwK = New System.IO.StreamWriter(Fy)
        SoutX = "＜＜線形計画の計算結果＞＞"
        SwK.WriteLine(SoutX)
        SwK.WriteLine(Title)
        SoutX = "［入力データファイル］"
        SoutY = SoutX & "," & Fm
        SwK.WriteLine(SoutY)
        SwK.WriteLine("-----------------------------------------------")
        SVar = 0.0
        For K2 = 1 To N
            SVar = SVar + C(K2) * Varx(K2)
        Next
        If KindEval = 0 Then
            z = -SVar
        Else
            z = SVar
        End If
        SoutY = "目的関数値＝," & Str(SVar)
        SwK.WriteLine(SoutY)
        CalcRes = "最適の目的関数値=" & Str(SVar)
        For K2 = 1 To N
            Sout = "  X(" & LTrim(K2) & ")="
            SoutY = Sout & "," & Str(Varx(K2))
            SwK.WriteLine(SoutY)
            If K2 < 11 Then
                CalcRes = CalcRes & Cr & Sout & " " & Str(Varx(K2))
            End If
        Next

        If N > 10 Then
            CalcRes = CalcRes & Cr & "以下省略"
        End If
        SwK.WriteLine("-----------------------------------------------")
    End Sub
    ''' <summary>
    ''' Runs simplex pivots for one phase; ierror comes back 0 at an optimum and 1 when the pass cap
    ''' is reached or phase 1 leaves artificial value behind.
    ''' </summary>
    Private Sub SimpCalc(ByRef ierror As Integer, ByVal kstep As Integer, _
                         ByVal mset As Integer, ByVal nn As Integer)
        ' シンプレックス計算
        Dim S1 As String, S2 As String
        Dim K1, kcheck, Kin, K3, imax, K2, k, Kin1, Kin2, kx, K0, nnz, m1 As Integer
        Dim Temp, a, Kchk, Cba, Tapp, Cba1, Epsi, anew As Double
        Dim G As Graphics
        ' Each pass redraws a progress line on PictureBox1.
        G = PictureBox1.CreateGraphics()
        Dim Fnt As Font
        Fnt = New Font("ＭＳ ゴシック", 9)
        Dim brush1 As Brush = New SolidBrush(Color.Black)
        S2 = ""
        ierror = 0   ' (0)-正常終了 (1)-解なし
        Epsi = 0.00000001  ' ゼロとみなす値
        m1 = mset + 1
        ' kstep 0 uses row mset+1 as the cost row and also pivots row 0, so that row 0 is already
        ' expressed in the final phase-1 basis when phase 2 starts; kstep 1 uses row 0 and no
        ' longer updates row mset+1.
        If kstep = 0 Then
            K0 = m1
            imax = m1
        Else
            K0 = 0
            imax = mset
        End If
        ' The number of passes is capped at the number of columns, and reaching the cap without
        ' an optimum is reported as ierror 1.
        nnz = nn
        k = 0
        Do
            k = k + 1
            S1 = "ｼﾝﾌﾟﾚｯｸｽ計算  k=" + Str(k)
            G.Clear(Color.White)
            G.DrawString(S1, Fnt, brush1, 1, 1)
            '･･･ 入基オフセット決定
            Kin = 0
            For K1 = 1 To mset
                Temp = Amat(K1, 0)
                For K2 = 1 To nn
                    a = Amat(K1, K2)
                    If System.Math.Abs(a) > Epsi Then
                        '･･･ 既に基底解に入っている変数か
                        kcheck = 0
                        ' Kart holds 0 for rows without an artificial column, and K2 starts at 1,
                        ' so those zeros never match.
                        For K3 = 1 To mset
                            If Kart(K3) = K2 Then
                                kcheck = 1
                                Exit For
                            End If
                        Next
                        If kcheck = 0 Then
                            '･･･ 新しい基底になれる
                            Kchk = Temp / a
                            Cba = -Amat(K0, K2) * Kchk
                            If Cba > 0 Then
                                ' 改善すると可能性あり、エンテリングベクトル決定不明確度チェック
                                kx = 0    ' Aout最小制約検査
                                ' A pivot is kept only if every row stays nonnegative after it; a
                                ' negative a with a positive RHS fails on its own row. Example:
                                ' RHS (4, 3) with column (2, 3) fails pivoting on row 1 (row 2
                                ' would become 3 - 6) but passes on row 2 (row 1 becomes 2).
                                For K3 = 1 To mset
                                    If K3 = K1 Then
                                        Tapp = Amat(K3, 0) / a
                                    Else
                                        Tapp = Amat(K3, 0) - Amat(K3, K2) * Kchk
                                    End If
                                    If Tapp < -Epsi Then
                                        kx = 1    ' 負の可能性がある
                                        Exit For
                                    End If
                                Next
                                If kx = 0 Then
                                    ' 判定可能
                                    If Kin = 0 Then
                                        Kin = 1
                                        Kin1 = K1
                                        Kin2 = K2
                                        Cba1 = Cba
                                    Else
                                        If Cba > Cba1 Then
                                            Kin1 = K1
                                            Kin2 = K2
                                            Cba1 = Cba
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            ' No feasible pivot with a positive gain is treated as the end of the phase.
            If Kin = 0 Then
                Exit Do  ' 解が求まった
            End If
            ' アウトベクトルと入りベクトルを変更する
            anew = Amat(Kin1, Kin2)
            For K1 = 0 To nn
                Amat(Kin1, K1) = Amat(Kin1, K1) / anew
            Next
            Kbase(Kin1) = Kin2
            For K3 = 0 To imax
                If K3 <> Kin1 Then
                    anew = Amat(K3, Kin2)
                    For K2 = 0 To nn
                        Amat(K3, K2) = Amat(K3, K2) - anew * Amat(Kin1, K2)
                    Next
                End If
            Next
            ' 基底解が得られているかの検定
            Kin = 0
            ' The phase also ends when no cost-row entry in columns 1..nn, artificial columns
            ' included, is below -Epsi.
            For K2 = 1 To nn
                If Amat(K0, K2) < -Epsi Then
                    Kin = 1
                    Exit For
                End If
            Next
            If Kin = 0 Then
                Exit Do
            End If
            TimCal(1, S2)
            S1 = "経過時間" + S2
            G.Clear(Color.White)
            G.DrawString(S1, Fnt, brush1, 1, 1)
        Loop While k < nnz And ierror = 0
        ' Kin is 0 when the loop ended at an optimum, even on the last pass.
        If k = nnz And Kin > 0 Then
            ierror = 1
        End If
        If ierror = 0 And kstep = 0 Then
            ' After phase 1, a right-hand side below -Epsi in the phase-1 row (minus the sum of the
            ' artificials still in the basis) is reported as no feasible solution, and phase 2 is skipped.
            If Amat(K0, 0) < -Epsi Then
                ierror = 1
            End If
        End If
        ' The drawing objects are disposed on every exit path, since the loop always falls through
        ' to here.
        G.Dispose()
        Fnt.Dispose()
        brush1.Dispose()
    End Sub
    ''' <summary>
    ''' When kind &gt; 0, builds the phase-1 row and runs phase 1, then runs phase 2 only if phase 1
    ''' left ierror at 0.
    ''' </summary>
    Private Sub Simplex(ByRef ierror As Integer, ByVal kind As Integer, _
                        ByVal mset As Integer, ByVal nn As Integer)
        Dim K1 As Integer, K2 As Integer
        Dim m1 As Integer
        m1 = mset + 1
        If kind > 0 Then
            ' ･･･ ステップ１  Kart付きのベクトルについて等価係数に変換する
            For K1 = 1 To mset
                ' Row m1 becomes minus the sum of all rows with an artificial column, so its RHS
                ' is minus the total artificial value, e.g. artificial rows with RHS 5 and 3 give
                ' Amat(m1, 0) = -8; this relies on row m1 starting at zero after the ReDim.
                If Kart(K1) > 0 Then
                    For K2 = 0 To nn
                        Amat(m1, K2) = Amat(m1, K2) - Amat(K1, K2)
                    Next
                    ' Each artificial column has +1 in its own row only, so the subtraction leaves
                    ' -1 there; resetting it to 0 gives the starting basic column a zero cost.
                    Amat(m1, Kart(K1)) = 0.0
                End If
            Next
            ' ･･･ Step2, 3
            SimpCalc(ierror, 0, mset, nn)
        End If
        ' ･･･ Step4, 5
        If ierror = 0 Then
            SimpCalc(ierror, 1, mset, nn)
        End If
    End Sub
    ''' <summary>
    ''' Sets Kspecial when any entry of C equals zero exactly and marks KvarSet with 1 for the
    ''' nonzero entries, leaving 0 for the zero ones; a tiny nonzero entry is not flagged.
    ''' </summary>
    Private Sub SpecialCheck()
        Dim K2 As Integer
        ' ゼロとなる目的関数の係数があるかを判定する
        For K2 = 1 To N
            If C(K2) = 0.0 Then
                Kspecial = 1
                Exit For
            End If
        Next
        If Kspecial > 0 Then
            ' 0となる目的関数の係数があれば
            ReDim KvarSet(N)   ' 特殊変数設定としてKvarSetを定義
            For K2 = 1 To N
                If C(K2) <> 0.0 Then
                    KvarSet(K2) = 1
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Runs the whole calculation once when the form loads, then shows the result and closes the
    ''' form.
    ''' </summary>
    Private Sub LProgCal3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
        Dim Sx As String
        Dim Sx1 As String
        Kspecial = 0
        Sx = ""
        TimCal(0, Sx)
        Label1.Text = "計算実施中！"
        Label2.Text = "しばらくお待ちください。"
        Label3.Text = ""
        Me.Refresh()

        '　ゼロ係数の無い目的関数にする
        SpecialCheck()
        ' Lets the form repaint the labels before the long calculation blocks the UI thread.
        Application.DoEvents()
        Dim ierror As Integer, kind As Integer, mset As Integer, nn As Integer
        ' Kspecial selects matching pairs: InitialSetS goes with ResFileSU, because only that
        ' result routine ignores the Tcz-based row 0.
        If Kspecial = 0 Then
            InitialSet(kind, mset, nn)
        Else
            InitialSetS(kind, mset, nn)
        End If
        Simplex(ierror, kind, mset, nn)
        Dim Z As Single
        If ierror = 0 Then
            If Kspecial = 0 Then
                ResFileU(mset, Z)
            Else
                ResFileSU(mset, Z)
            End If
            TimCal(1, Sx)
            Sx1 = "END   " & Sx
            ' SwK is only open here because ResFileU or ResFileSU ran in this branch.
            SwK.WriteLine(Sx1)
            SwK.Close()
            Label3.Text = Sx1
            Label1.Text = "計算終了！"
            Label2.Text = "計算結果をファイルへ出力しました。"
            Sx1 = "計算が終了しました。" & Cr
            Sx1 = Sx1 & CalcRes
        Else
            ' When ierror is set, no result file is written and SwK is not touched.
            Sx1 = "解は求まりません！"
        End If
        Me.BringToFront()
        MsgBox(Sx1, MsgBoxStyle.OkOnly, "計算確認")
        ' MsgBox is modal, so the form closes only after the message is dismissed.
        Me.Close()
    End Sub
End Class
