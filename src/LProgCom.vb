''' <summary>
''' Holds one linear programming problem in shared module state and moves it to and from
''' comma-separated text files. The problem is the variable count, the inequality and equality
''' constraint rows, and the objective coefficients. DfileInputU fills every count and array and
''' sets KfileOK only when the whole file was read, while DfileOutU and DfileOutx write the problem
''' out in the same line order. Small files under DirOpen keep KdataBackup, the Fm and Fy strings
''' and a recent-file list in UFileA, so DirOpen must be set before those routines run. TimCal
''' stores a start time in Timst on one call and reports the elapsed time on a later one.
''' </summary>
Module LProgCom

    ''' <summary>
    ''' N counts variables, Nrest inequality rows and Nequa equality rows; the saved labels give
    ''' KindVar as 0 with no non-negativity and 1 with it, and KindEval as 0 to minimize and 1 to
    ''' maximize.
    ''' </summary>
    Public N, Nrest, Nequa, KindVar, KindEval As Integer

    Public Title As String

    Public Fm, Fy, Cr, CalcRes, DirOpen As String

    ''' <summary>
    ''' KindRest(i) is -1 for a ≤ row and 1 for a ≥ row, per the header that the writers emit.
    ''' </summary>
    Public KindRest() As Integer
    ''' <summary>
    ''' Tf and Tfe hold the right-hand sides of the inequality and equality rows, and C(j) is the
    ''' objective coefficient of variable j.
    ''' </summary>
    Public C(), Tf(), Tfe() As Single
    ''' <summary>
    ''' Tk(i, j) and Tke(i, j) hold the coefficient of variable j in row i.
    ''' </summary>
    Public Tk(,), Tke(,) As Single

    Public Kfile, KfileOK As Integer

    Public ArrText As New ArrayList
    ''' <summary>
    ''' UFileAddA uses slot 0 for the incoming name and slots 1 to 6 for the list, newest first.
    ''' </summary>
    Public UFileA(6) As String '最近使ったファイル名
    Public InOut, KdataBackup, KdataChange, KnewUFileA As Integer
    Public Nequab, Nrestb As Integer

    Public Timst As DateTime

    '
    Sub DfileInputU(ByVal fxx As String)
        '登録先:【基本モジュール】
        '説明　:  '入力データファイルを読み 
        '       　  UTF-8形式

        Dim xdtn() As String
        Dim Ln1, Lna As Integer

        ' KfileOK is cleared first, so an early Exit Sub or any exception leaves it 0.
        KfileOK = 0
        ' The reader is created before the Try, so a file that cannot be opened raises to the
        ' caller and no message box is shown.
        Dim stledrU As New System.IO.StreamReader(fxx)
        Try '空のファイル、行の足りないファイル、数値でない値は断り、ファイルを閉じる
        xdtn = stledrU.ReadLine.Split(",")
        ' Exit Sub inside the Try still runs the Finally block, so the reader is closed.
        If xdtn(0) <> "プログラム名" Then
            MsgBox("本ソフトのUTF-8データファイルとは違います！", , "データエラー")
            Exit Sub
        ElseIf xdtn(1) <> "LinearProg" Then
            MsgBox("データファイルが違います！", , "データエラー")
            Exit Sub
        Else
            Title = stledrU.ReadLine() '課題タイトル
        End If

        xdtn = stledrU.ReadLine.Split(",")  '変数の数
        ' Each count line is "label,value". The value converts implicitly to Integer, and
        ' non-numeric text throws into the Catch. A missing line also throws, because ReadLine
        ' returns Nothing and the Split call then fails.
        N = xdtn(1)
        xdtn = stledrU.ReadLine.Split(",")  '不等式制約の数
        Nrest = xdtn(1)
        xdtn = stledrU.ReadLine.Split(",")  '等式制約の数
        Nequa = xdtn(1)
        xdtn = stledrU.ReadLine.Split(",")  '変数の非負制約の有無
        KindVar = xdtn(1)
        xdtn = stledrU.ReadLine.Split(",")  '目的関数の種別
        KindEval = xdtn(1)

        ' All arrays are 1-based and index 0 is unused. Each size is the count itself, e.g. ReDim
        ' KindRest(Nrest) holds Nrest+1 elements.
        ReDim KindRest(Nrest)
        ReDim Tk(Nrest, N)
        ReDim Tf(Nrest)
        ReDim Tke(Nequa, N)
        ReDim Tfe(Nequa)
        ReDim C(N)

        '不等式制約
        stledrU.ReadLine()
        ' A row is laid out as index, kind, N coefficients, right side. With N = 2, the row "1,
        ' -1, 3, 4, 12" gives KindRest = -1, Tk = 3 and 4, and Tf = 12.
        For Ln1 = 1 To Nrest
            xdtn = stledrU.ReadLine.Split(",")
            KindRest(Ln1) = xdtn(1)
            For Lna = 1 To N
                Tk(Ln1, Lna) = xdtn(Lna + 1)  '係数
            Next Lna
            Tf(Ln1) = xdtn(N + 2)        '右辺値
        Next Ln1
        If Nequa > 0 Then
            '等式制約
            stledrU.ReadLine()
            ' Equality rows carry no kind field, so the coefficients start at field 1 and the
            ' right side sits at field N+1. The header line is present only when Nequa > 0, which
            ' matches both writers.
            For Ln1 = 1 To Nequa
                xdtn = stledrU.ReadLine.Split(",")
                For Lna = 1 To N
                    Tke(Ln1, Lna) = xdtn(Lna)  '等式制約
                Next Lna
                Tfe(Ln1) = xdtn(N + 1)        '右辺値
            Next Ln1
        End If
        '目的関数
        stledrU.ReadLine()
        ' The objective has one "index, coefficient" line per variable.
        For Lna = 1 To N
            xdtn = stledrU.ReadLine.Split(",")  '目的関数
            C(Lna) = xdtn(1)
        Next Lna

        KfileOK = 1
        Catch
            MsgBox("データファイルが違います！", , "データエラー")
        Finally
            stledrU.Close()
        End Try
    End Sub

    '
    Sub DfileOutx(ByVal fxx As String)
        Dim Kfnm, Ln, Ln1 As Integer
        Dim mes As String

        Kfnm = FreeFile()
        ' WriteLine quotes string items and separates items with commas, while PrintLine writes
        ' the assembled text unchanged.
        FileOpen(Kfnm, fxx, OpenMode.Output)   'ファイルオープン

        WriteLine(Kfnm, "プログラム名", "LinearProg")
        WriteLine(Kfnm, Title)         ' 課題タイトル     

        '問題規模データ
        WriteLine(Kfnm, "変数の数", N)
        WriteLine(Kfnm, "不等式制約の数", Nrest)
        WriteLine(Kfnm, "等式制約の数", Nequa)
        WriteLine(Kfnm, "変数の非負制約の有無（0:なし、1:有り）", KindVar)
        WriteLine(Kfnm, "目的関数の種別（0:最小化、1:最大化）", KindEval)

        '不等式制約
        mes = "＜不等式制約＞式番号、不等式種別（-1:≦、1:≧）、"
        mes = mes & "各係数、右辺値"
        WriteLine(Kfnm, mes)
        For Ln = 1 To Nrest
            ' Str puts a leading space before non-negative numbers, so 3 becomes " 3".
            mes = Str(Ln) & ",   " & Str(KindRest(Ln))
            For Ln1 = 1 To N
                mes = mes & ",   " & Str(Tk(Ln, Ln1)) '制約条件
            Next Ln1
            mes = mes & ",   " & Str(Tf(Ln))        '制約条件
            PrintLine(Kfnm, mes)
        Next Ln
        '等式制約
        If Nequa > 0 Then
            WriteLine(Kfnm, "＜等式制約＞式番号、各係数、右辺値")
            For Ln = 1 To Nequa
                mes = Str(Ln)
                For Ln1 = 1 To N
                    mes = mes & ",   " & Str(Tke(Ln, Ln1)) '等式制約
                Next Ln1
                mes = mes & ",   " & Str(Tfe(Ln))        '制約条件
                PrintLine(Kfnm, mes)
            Next Ln
        End If
        '目的関数
        WriteLine(Kfnm, "＜目的関数＞変数番号、係数")
        For Ln1 = 1 To N
            mes = Str(Ln1) & ",   " & Str(C(Ln1))
            PrintLine(Kfnm, mes)
        Next Ln1

        FileClose(Kfnm)
        mes = "データをファイルへ保存しました。"
        MsgBox(mes, , "ファイル保存完了")
    End Sub

    '
    Sub DfileOutU(ByVal fxx As String)
        Dim ss As String
        Dim Ln, Ln1 As Integer
        ' The writer overwrites any existing file and uses UTF-8.
        Dim stledwU As New System.IO.StreamWriter(fxx)   'ファイルオープン

        ss = "プログラム名,LinearProg"
        stledwU.WriteLine(ss)
        stledwU.WriteLine(Title)         '課題タイトル

        ss = "変数の数," & Str(N)
        stledwU.WriteLine(ss)
        ss = "不等式制約の数," & Str(Nrest)
        stledwU.WriteLine(ss)
        ss = "等式制約の数," & Str(Nequa)
        stledwU.WriteLine(ss)
        ss = "変数の非負制約の有無（0:なし、1:有り）," & Str(KindVar)
        stledwU.WriteLine(ss)
        ss = "目的関数の種別（0:最小化、1:最大化）," & Str(KindEval)
        stledwU.WriteLine(ss)
        '不等式制約
        ss = "＜不等式制約＞式番号、不等式種別（-1:≦、1:≧）、"
        ss = ss & "各係数、右辺値"
        stledwU.WriteLine(ss)
        For Ln = 1 To Nrest
            ss = Str(Ln) & ",   " & Str(KindRest(Ln)) '制約条件
            For Ln1 = 1 To N
                ss = ss & ",   " & Str(Tk(Ln, Ln1)) '制約条件
            Next Ln1
            ss = ss & ",   " & Str(Tf(Ln))        '制約条件
            stledwU.WriteLine(ss)
        Next Ln
        '等式制約
        If Nequa > 0 Then
            stledwU.WriteLine("＜等式制約＞式番号、各係数、右辺値")
            For Ln = 1 To Nequa
                ss = Str(Ln)
                For Ln1 = 1 To N
                    ss = ss & ",   " & Str(Tke(Ln, Ln1)) '制約条件
                Next Ln1
                ss = ss & ",   " & Str(Tfe(Ln))        '制約条件
                stledwU.WriteLine(ss)
            Next Ln
        End If
        '目的関数
        stledwU.WriteLine("＜目的関数＞変数番号、係数")
        For Ln1 = 1 To N
            ss = Str(Ln1) & ",   " & Str(C(Ln1))
            stledwU.WriteLine(ss)
        Next Ln1

        stledwU.Close()
        ss = "データをファイルへ保存しました。"
        MsgBox(ss, , "ファイル保存完了")
    End Sub

    '
    Sub FileName(ByRef fxx As String, ByRef fxb As String)
        Dim Ln As Integer

        ' InStrRev finds the last dot, and only one after the last folder separator starts the
        ' extension, so "c:\a.b\c.d.csv" gives "c:\a.b\c.d".
        Ln = InStrRev(fxx, ".")
        ' With no dot, Ln is 0 and cannot exceed the separator position, so the name is returned
        ' whole.
        If Ln > InStrRev(Replace(fxx, "\", "/"), "/") Then
            fxb = Left(fxx, Ln - 1)   'ファイル名から拡張子無し名を作成
        Else
            fxb = fxx
        End If

    End Sub

    '
    Sub OptFileIn()
        'LProgMenu.tmp から KdataBackup　を読み込む 
        '
        Dim ft As String
        Dim stledrMenu As System.IO.StreamReader
        ft = DirOpen & "\LProgMenu.tmp"
        ' If the file is missing or unreadable, KdataBackup keeps its value; if the first line is
        ' not numeric, Val gives 0.
        Try
            stledrMenu = New System.IO.StreamReader(ft)
            KdataBackup = Val(stledrMenu.ReadLine())
            stledrMenu.Close()
        Catch
        End Try
    End Sub

    Public Sub OptFileOut()
        'LProgMenu.tmp へ KdataBackup　を書き込む 
        Dim ft As String
        ft = DirOpen & "\LProgMenu.tmp"
        Dim stledwMenu As New System.IO.StreamWriter(ft)
        stledwMenu.WriteLine(KdataBackup)
        stledwMenu.Close()
    End Sub


    ''' <summary>
    ''' A ktim of 0 or less stores the start time in Timst. A positive ktim leaves Timst alone and
    ''' writes the elapsed time to timn. For 3725 s, th = 1 with 125 s left, tmn = 2 and the seconds
    ''' are 5, giving " 1h 2min 5s".
    ''' </summary>
    Public Sub TimCal(ByVal ktim As Integer, ByRef timn As String)
        Dim tims As DateTime
        Dim timn1 As Single
        Dim th, tmn As Single

        tims = Now

        If ktim > 0 Then
            ' DateDiff with Second counts whole-second boundaries crossed between the two times.
            timn1 = DateDiff(DateInterval.Second, Timst, tims)
            th = Int(timn1 / 3600)
            timn1 = timn1 - th * 3600
            tmn = Int(timn1 / 60)
            timn1 = Int(timn1 - (tmn * 60))
            timn = Str(th) & "h" & Str(tmn) & "min" & Str(timn1) & "s"
        Else
            Timst = tims
        End If

    End Sub

    '
    Sub TmpFileIn()
        'LinearProg.tmpから Fm,Fy を読み入れる 
        Dim ft As String
        Dim kfl, Kfnm As Integer

        Try
            Kfnm = FreeFile()
            ft = DirOpen & "\LinearProg.tmp"
            FileOpen(Kfnm, ft, OpenMode.Input)
            ' kfl becomes 1 only after FileOpen succeeds, so the file is closed only when it was
            ' actually opened. On failure Fm and Fy keep their values.
            kfl = 1
            ' Input reads comma- or line-delimited fields and strips the quotes that WriteLine in
            ' TmpFileOut adds.
            Input(Kfnm, Fm)
            Input(Kfnm, Fy)
        Catch
        End Try

        If kfl > 0 Then FileClose(Kfnm)
    End Sub
    '

    Public Sub TmpFileOut()
        'Fm,Fy をLinearProg.tmpへ書き込む 
        Dim ft As String
        Dim Kfnm As Integer

        Kfnm = FreeFile()
        ft = DirOpen & "\LinearProg.tmp"
        FileOpen(Kfnm, ft, OpenMode.Output)    'ファイルオープン
        WriteLine(Kfnm, Fm)
        WriteLine(Kfnm, Fy)

        FileClose(Kfnm)
    End Sub

    ''' <summary>
    ''' If the name in UFileA(0) already sits at slot Ln, slots 0 to Ln-1 move down one and
    ''' overwrite slot Ln, so the name lands at slot 1 without a duplicate. For the list A,B,C,
    ''' adding B gives B,A,C.
    ''' </summary>
    Public Sub UFileAddA()
        Dim Ln, Kfound As Integer
        Kfound = 0
        For Ln = 1 To 6
            If UFileA(Ln) = UFileA(0) Then
                For Lna As Integer = Ln - 1 To 0 Step -1
                    UFileA(Lna + 1) = UFileA(Lna)
                Next
                Kfound = 1
                Exit For
            End If
        Next
        If Kfound = 0 Then
            ' For a new name, every entry moves down one, slot 6 drops off and the name lands in
            ' slot 1.
            For Ln = 5 To 0 Step -1
                UFileA(Ln + 1) = UFileA(Ln)
            Next
        End If
        UseFileAOut()
    End Sub
    Public Sub UseFileAIn()
        Dim Ln, kfl, kop As Integer

        Dim ft As String
        Try
            kop = FreeFile()
            ft = DirOpen & "\LProgUFileA.tmp"
            FileOpen(kop, ft, OpenMode.Input)
            kfl = 1
            Ln = 1
            ' Entries fill slots 1 upward until end of file, and slot 0 is not touched. Slots past
            ' the last entry read keep their previous values.
            Do While EOF(kop) = False
                Input(kop, UFileA(Ln))
                Ln = Ln + 1
            Loop
        Catch
        End Try

        If kfl > 0 Then FileClose(kop)
    End Sub
    '
    Public Sub UseFileAOut()
        Dim ft As String
        Dim Ln, kop As Integer

        kop = FreeFile()
        ft = DirOpen & "\LProgUFileA.tmp"
        FileOpen(kop, ft, OpenMode.Output)    'ファイルオープン

        ' Writing stops at the first empty slot, so only the filled run starting at slot 1 is
        ' saved.
        For Ln = 1 To 6

            If UFileA(Ln) = "" Then
                Exit For
            End If
            WriteLine(kop, UFileA(Ln))
        Next
        FileClose(kop)
    End Sub

End Module
