''' <summary>
''' A form for setting the problem's title, sizes and kind flags. On load it shows the current
''' values. Button1 builds new arrays at the entered sizes and copies over every value that still
''' fits, with index 0 left unused. It then replaces the shared arrays and counts, marks the data as
''' changed, opens LProgDat2 for table entry and closes itself. Button2 closes the form and changes
''' nothing.
''' </summary>
Public Class LProgDat1

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub LProgDat1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ’現在の問題の規模と種別を表示する
        TextBox1.Text = Title
        ' Str puts a leading space before a non-negative number, and LTrim removes it so the box
        ' shows only the digits.
        TextBox2.Text = LTrim(Str(N))
        TextBox3.Text = LTrim(Str(Nrest))
        TextBox4.Text = LTrim(Str(Nequa))
        ' Each radio pair mirrors a 0/1 flag, so a flag holding any other value leaves both
        ' buttons of its pair unchecked.
        RadioButton1.Checked = (KindVar = 0)
        RadioButton2.Checked = (KindVar = 1)
        RadioButton3.Checked = (KindEval = 0)
        RadioButton4.Checked = (KindEval = 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Nn, Nr, Ne, i, K As Integer
        ' Val reads only a leading number, so empty or non-numeric text gives 0; the arrays then
        ' have only index 0 and every copy loop below runs zero times.
        Nn = Val(TextBox2.Text)
        Nr = Val(TextBox3.Text)
        Ne = Val(TextBox4.Text)
        ’新しい大きさの配列（添字0は未使用）に、収まる値を写す
        Dim Kind2(Nr) As Integer, Tk2(Nr, Nn) As Single, Tf2(Nr) As Single
        Dim Tke2(Ne, Nn) As Single, Tfe2(Ne) As Single, C2(Nn) As Single
        ' Min bounds every copy, so shrinking drops rows and columns past the new size and growing
        ' leaves the new cells 0. For example, 2 variables and 2 inequality rows resized to 3 and
        ' 1 keep row 1's two coefficients and its right side, with coefficient 3 set to 0.
        For i = 1 To System.Math.Min(Nr, Nrest)
            Kind2(i) = KindRest(i)
            For K = 1 To System.Math.Min(Nn, N)
                Tk2(i, K) = Tk(i, K)
            Next
            Tf2(i) = Tf(i)
        Next
        For i = 1 To System.Math.Min(Ne, Nequa)
            For K = 1 To System.Math.Min(Nn, N)
                Tke2(i, K) = Tke(i, K)
            Next
            Tfe2(i) = Tfe(i)
        Next
        For K = 1 To System.Math.Min(Nn, N)
            C2(K) = C(K)
        Next
        ' The shared arrays are replaced only after copying, because the loops above read the old
        ' ones.
        KindRest = Kind2
        Tk = Tk2
        Tf = Tf2
        Tke = Tke2
        Tfe = Tfe2
        C = C2
        Title = TextBox1.Text
        N = Nn
        Nrest = Nr
        Nequa = Ne
        Nrestb = Nr
        Nequab = Ne
        If RadioButton2.Checked Then KindVar = 1 Else KindVar = 0
        If RadioButton4.Checked Then KindEval = 1 Else KindEval = 0
        ' LProgMenu's FormClosing writes a backup only when this flag and KdataBackup are both 1.
        KdataChange = 1
        Dim Frm As New LProgDat2
        Frm.Show()
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

End Class
