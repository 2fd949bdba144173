''' <summary>
''' Reads a plate-bending model from an Excel workbook, solves it with rectangular finite elements,
''' and writes the results back to the workbook. Button7 opens the workbook and sets xlApp. Button1
''' then reads nodes, materials, elements, supports and loads from sheets 1–5 into the shared
''' 1-based arrays and sizes TU, TF and TK. Button6 assembles and solves the system through LEQ, and
''' Button8 writes the results to sheets 6 and 7, so the buttons must be used in that order. Node i
''' owns unknowns 3i−2, 3i−1 and 3i (w, θx, θy), and index 0 of every array is unused.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button6_Click has no Handles clause, so the AddHandler here is the only thing that connects
    ''' it to the button.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。
        AddHandler Button6.Click, AddressOf Button6_Click
    End Sub

    ''' <summary>
    ''' IZ(l, i) equal to 1 fixes unknown l (w, θx or θy) at support node IB(i).
    ''' </summary>
    Dim IZ(,) As Byte
    Dim X() As Single
    Dim Y() As Single
    Dim EE() As Single '曲げ剛性のｘ変化
    Dim PP() As Single '曲げ剛性のy変化
    Dim HH() As Single '板厚のｘ変化
    Dim EK(12, 12) As Single  '要素剛性マトリックス
    ''' <summary>
    ''' Dense N×N matrix with N = 3·NP; LEQ overwrites it in place with the factored form.
    ''' </summary>
    Dim TK(,) As Single  '全体剛性マトリックス
    Dim TU() As Single '全体変位マトリックス
    ''' <summary>
    ''' FF(l, j) holds the three load components applied to node IIF(j).
    ''' </summary>
    Dim FF(,) As Single
    Dim TF() As Single
    Dim EL As Single
    Dim C As Single
    Dim NP, NM, NE, NB, NF As Integer
    Dim MB As Integer
    ''' <summary>
    ''' II(c, k) is the node number at corner c of element k, and MM(k) is the element's material
    ''' number.
    ''' </summary>
    Dim II(,) As Integer
    Dim MM() As Integer
    Dim IB() As Integer
    Dim IIF() As Integer
    Dim N As Integer

#Region " プロパティの定義部分 "

    Dim XLSdir As String
    Dim XLSfullpath As String
    Dim xlApp As EXCEL.Application
    Dim xlBook As EXCEL.Workbook
    Dim xlsheet As EXCEL.Worksheet
#End Region

#Region "   xlsからデータを抽出"

    ''' <summary>
    ''' Opens the chosen workbook in a new Excel instance; Button1 and Button8 detect a missing
    ''' workbook only through the exception thrown by xlApp.Worksheets.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.OpenFileDialog1.Filter = "Excel　file(*.xls)|*.xls"

        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            xlApp = CreateObject("Excel.Application")

            xlApp.Workbooks.Open(Me.OpenFileDialog1.FileName)

            xlsheet = xlApp.Worksheets(1)

            xlsheet.Application.Visible = True
        End If

    End Sub
#End Region

#Region "   LEQ線型連立方程式"


    ''' <summary>
    ''' Gaussian elimination without pivoting, solving TK·TU = TF. Example: TK={{2,4},{1,3}},
    ''' TF={6,5} gives TK(1,2)=2, TF(1)=3, TK(2,2)=1, TF(2)=2, so TU(2)=2 and TU(1)=3−2·2=−1.
    ''' </summary>
    Private Sub LEQ(ByVal l As Integer)

        Dim J As Integer
        Dim i As Integer
        Dim k As Integer
        Dim GG As Integer
        Dim IG1 As Integer

        ' Row J is divided by its pivot only to the right of the diagonal, so TK(J,J) is treated
        ' as 1 without being stored; back substitution relies on this.
        For J = 1 To N - 1
            GG = J + 1
            For i = GG To N
                TK(J, i) = TK(J, i) / TK(J, J)
            Next i

            TF(J) = TF(J) / TK(J, J)

            For k = GG To N
                For i = GG To N
                    TK(k, i) = TK(k, i) - TK(k, J) * TK(J, i)
                Next i
                TF(k) = TF(k) - TK(k, J) * TF(J)
            Next k
        Next J

        ' The last row is never normalized, so it is divided by its pivot here.
        TU(N) = TF(N) / TK(N, N)

        ' Back substitution from row N−1 upward, using the already-solved unknowns below each row.
        For J = 1 To N - 1
            l = N - J
            IG1 = l + 1
            TU(l) = TF(l)
            For k = IG1 To N
                TU(l) = TU(l) - TK(l, k) * TU(k)
            Next k
        Next J
    End Sub
#End Region

#Region "   計算"

    ''' <summary>
    ''' 長方形要素(4節点12自由度, w = 1, x, y, x², xy, y², x³, x²y, xy², y³, x³y, xy³)で全体剛性を組み、
    ''' 荷重と境界条件を入れて LEQ で TU を求める。各節点の未知数は w, θx = ∂w/∂y, θy = -∂w/∂x。
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' TU is allocated only by Button1, so Nothing means no data has been read yet.
        If TU Is Nothing Then
            MsgBox("データが読み込まれていません.データ入力を実行してから計算してください。")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        ' ReDim zeroes TK and TF, so every run rebuilds the system from scratch and repeated
        ' clicks give the same result.
        ReDim TK(N, N)
        ReDim TF(N)

        ' Index 0 is unused. The three points with weights 5/9, 8/9, 5/9 integrate polynomials up
        ' to degree 5 exactly in each direction.
        Dim GP() As Double = {0, -Math.Sqrt(0.6), 0, Math.Sqrt(0.6)} 'Gauss 3点
        Dim GW() As Double = {0, 5 / 9, 8 / 9, 5 / 9}
        Dim SX(4), SY(4) As Double '頂点の位置 ±1
        Dim B(3, 12), DM(3, 3) As Double
        Dim G(12) As Integer '要素の未知数の全体番号
        Dim k, i, j, l, m, p, q, IM As Integer
        Dim XC, YC, A, BB, D, S, T, S0, T0, W As Double

        For k = 1 To NE
            XC = 0
            YC = 0
            For i = 1 To 4
                XC = XC + X(II(i, k)) / 4
                YC = YC + Y(II(i, k)) / 4
            Next i
            ' Half-widths are measured from corner 1 to the centroid, which assumes an
            ' axis-aligned rectangle. Example: corners at x=0 and x=2 give XC=1 and A=1.
            A = Math.Abs(X(II(1, k)) - XC) '要素の半幅
            BB = Math.Abs(Y(II(1, k)) - YC)
            For i = 1 To 4
                ' SX and SY are ±1 and place each corner in local coordinates; S0 and T0 below are
                ' s·SX and t·SY.
                SX(i) = Math.Sign(X(II(i, k)) - XC)
                SY(i) = Math.Sign(Y(II(i, k)) - YC)
            Next i

            IM = MM(k) '材料番号
            ' Plate rigidity D = E·h³/(12(1−ν²)) with E from EE, ν from PP and h from HH. Example:
            ' E=1, h=1, ν=0 gives D=1/12 and DM(3,3)=1/24.
            D = EE(IM) * HH(IM) ^ 3 / (12 * (1 - PP(IM) ^ 2))
            DM(1, 1) = D : DM(2, 2) = D : DM(3, 3) = D * (1 - PP(IM)) / 2
            DM(1, 2) = D * PP(IM) : DM(2, 1) = D * PP(IM)

            ReDim EK(12, 12)
            For p = 1 To 3
                For q = 1 To 3
                    S = GP(p)
                    T = GP(q)
                    ' A·BB is the Jacobian that maps ds·dt to dx·dy.
                    W = GW(p) * GW(q) * A * BB
                    '曲率 -w,xx, -w,yy, -2w,xy
                    For i = 1 To 4
                        S0 = S * SX(i)
                        T0 = T * SY(i)
                        ' j is the w column of corner i; j+1 and j+2 are its θx and θy columns.
                        j = 3 * i - 2
                        B(1, j) = 0.75 * S0 * (1 + T0) / A ^ 2
                        B(2, j) = 0.75 * T0 * (1 + S0) / BB ^ 2
                        B(3, j) = -SX(i) * SY(i) * (4 - 3 * S0 ^ 2 - 3 * T0 ^ 2) / (4 * A * BB)
                        B(1, j + 1) = 0
                        B(2, j + 1) = -SY(i) * (6 * T0 + 2) * (1 + S0) / (8 * BB)
                        B(3, j + 1) = -SX(i) * (3 * T0 ^ 2 + 2 * T0 - 1) / (4 * A)
                        B(1, j + 2) = SX(i) * (6 * S0 + 2) * (1 + T0) / (8 * A)
                        B(2, j + 2) = 0
                        B(3, j + 2) = SY(i) * (3 * S0 ^ 2 + 2 * S0 - 1) / (4 * BB)
                    Next i
                    For i = 1 To 12
                        For j = 1 To 12
                            For l = 1 To 3
                                For m = 1 To 3
                                    ' Accumulates Bᵀ·DM·B·W over the 9 Gauss points.
                                    EK(i, j) = EK(i, j) + B(l, i) * DM(l, m) * B(m, j) * W
                                Next m
                            Next l
                        Next j
                    Next i
                Next q
            Next p

            For i = 1 To 12
                ' Maps local unknown i to a global index. Example: i=5 gives corner (5+2)\3=2 and
                ' offset (5−1) Mod 3=1, so the global index is 3·node−1, the θx of that node.
                G(i) = 3 * II((i + 2) \ 3, k) - 3 + (i - 1) Mod 3 + 1
            Next i
            For i = 1 To 12
                For j = 1 To 12
                    ' Nodes shared by several elements receive the sum of their contributions.
                    TK(G(i), G(j)) = TK(G(i), G(j)) + EK(i, j)
                Next j
            Next i
        Next k

        For j = 1 To NF
            For l = 1 To 3
                ' Several load rows for the same node add together.
                TF(3 * IIF(j) - 3 + l) = TF(3 * IIF(j) - 3 + l) + FF(l, j)
            Next l
        Next j

        '境界条件: 固定する未知数の行と列を消し、対角を1にする
        For i = 1 To NB
            ' Only a zero value is prescribed, so clearing the column removes nothing from TF. A
            ' diagonal of 1 keeps the pivot in LEQ nonzero and the matrix symmetric.
            For l = 1 To 3
                If IZ(l, i) = 1 Then
                    p = 3 * IB(i) - 3 + l
                    For j = 1 To N
                        TK(p, j) = 0
                        TK(j, p) = 0
                    Next j
                    TK(p, p) = 1
                    TF(p) = 0
                End If
            Next l
        Next i

        ' Fills TU and leaves TK and TF overwritten.
        LEQ(N)
        Cursor = Cursors.Default
    End Sub
#End Region

    ''' <summary>
    ''' If Button6 has not run after Button1, TU is still all zeros.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        If Not IsNumeric(TextBox1.Text) Then
            MsgBox("変位図の変位拡大倍率を数値で入力してください。")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor '砂時計のマウスポインタになる
        MessageBox.Show("計算が終了するまで、Excel、AutoCadをアクティブにさせないでください。", "注意")

        Try
            xlsheet = xlApp.Worksheets(6)
        Catch
            Cursor = Cursors.Default
            MsgBox("Excelが開かれていません.Excelを開いて再度実行してください。")
            Exit Sub
        End Try
        ' Clears 3001 rows, which matches the 3000-node cap in Button1.
        xlsheet.Range("A3:J3003").Value = ""

        Dim i As Integer
        For i = 1 To NP '最後に新しい節点を追加するだけなので初期化は不要だが、アニメーション表示用なのであったほうが良い

            xlsheet.Cells(i + 2, 1) = i
            xlsheet.Cells(i + 2, 2) = X(i)
            xlsheet.Cells(i + 2, 3) = Y(i)

            ' Columns H–J receive w, θx and θy.
            xlsheet.Cells(i + 2, 8) = TU(3 * i - 2)
            xlsheet.Cells(i + 2, 9) = TU(3 * i - 1)
            xlsheet.Cells(i + 2, 10) = TU(3 * i)

        Next i

        Dim ss As String
        For i = 1 To NB
            ss = ""
            ' Column D receives the list of fixed unknowns for the support node.
            If IZ(1, i) = 1 Then ss = ss + "X,"
            If IZ(2, i) = 1 Then ss = ss + "Rx,"
            If IZ(3, i) = 1 Then ss = ss + "Ry"
            xlsheet.Cells(IB(i) + 2, 4) = ss
        Next i

        For i = 1 To NF
            xlsheet.Cells(IIF(i) + 2, 5) = FF(1, i)
            xlsheet.Cells(IIF(i) + 2, 6) = FF(2, i)
            xlsheet.Cells(IIF(i) + 2, 7) = FF(3, i)
        Next i

        xlsheet = xlApp.Worksheets(7)
        xlsheet.Range("A3:J3003").Value = ""
        For i = 1 To NP '最後に新しい節点を追加するだけなので初期化は不要だが、アニメーション表示用なのであったほうが良い

            ' Sheet 7 starts at row 2, while the clearing starts at row 3; only w is scaled by the
            ' factor in TextBox1.
            xlsheet.Cells(i + 1, 1) = X(i)
            xlsheet.Cells(i + 1, 2) = Y(i)

            xlsheet.Cells(i + 1, 3) = CDbl(TextBox1.Text) * TU(3 * i - 2) 'わかり易いようにしているだけなので「*CDbl(TextBox1.Text)」は不要

        Next i

        Cursor = Cursors.Default

        MessageBox.Show("転送が終了しました。", "メッセージ")

    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Alphanumeric input mode for the numeric scale factor.
        TextBox1.ImeMode = Windows.Forms.ImeMode.Alpha
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            xlsheet = xlApp.Worksheets(1)
        Catch
            MsgBox("Excelが開かれていません.Excelを開いて再度実行してください。")

            Exit Sub
        End Try

        'ここからデータの読み込み
        NP = xlsheet.Range("A11").End(EXCEL.XlDirection.xlDown).Row '値が入力されているのセルの数を数える:xldownでAllに下に移動させる＝データの存在する最後のセル
        NP = NP - 11
        If NP > 3000 Then
            NP = 0
        End If

        Label8.Text = NP
        ' Three unknowns per node.
        N = 3 * NP '荷重数
        ReDim X(NP)
        ReDim Y(NP)
        ReDim TU(N)
        ReDim TF(N)
        ReDim TK(N, N)

        Dim L As Integer
        For L = 1 To NP
            X(L) = xlsheet.Cells(L + 11, 2).Value
            Y(L) = xlsheet.Cells(L + 11, 3).Value
        Next L
        xlsheet = xlApp.Worksheets(2)
        '梁の性質
        'ここからデータの読み込み
        NM = xlsheet.Range("A3").End(EXCEL.XlDirection.xlDown).Row '値が入力されているのセルの数を数える:xldownでAllに下に移動させる＝データの存在する最後のセル
        ' Material rows start at row 4.
        NM = NM - 3
        If NM > 100 Then
            NM = 0
        End If

        Label9.Text = NM
        ReDim EE(NM)
        ReDim PP(NM)
        ReDim HH(NM)
        Dim i As Integer
        For i = 1 To NM
            EE(i) = xlsheet.Cells(i + 3, 3).Value
            PP(i) = xlsheet.Cells(i + 3, 4).Value
            HH(i) = xlsheet.Cells(i + 3, 5).Value
        Next i

        xlsheet = xlApp.Worksheets(3)
        '種構要素
        'ここからデータの読み込み
        NE = xlsheet.Range("A9").End(EXCEL.XlDirection.xlDown).Row '値が入力されているのセルの数を数える:xldownでAllに下に移動させる＝データの存在する最後のセル
        NE = NE - 9
        If NE > 1000 Then
            NE = 0
        End If

        Label10.Text = NE
        ReDim II(4, NE)
        ReDim MM(NE)
        Dim k As Integer
        For k = 1 To NE
            ' Corners 1–4 are read from columns D, E, B, C in that order.
            II(1, k) = xlsheet.Cells(k + 9, 4).Value
            II(2, k) = xlsheet.Cells(k + 9, 5).Value
            II(3, k) = xlsheet.Cells(k + 9, 2).Value
            II(4, k) = xlsheet.Cells(k + 9, 3).Value
            MM(k) = xlsheet.Cells(k + 9, 6).Value
        Next k
        xlsheet = xlApp.Worksheets(4)
        '境界条件
        'ここからデータの読み込み
        NB = xlsheet.Range("A9").End(EXCEL.XlDirection.xlDown).Row '値が入力されているのセルの数を数える:xldownでAllに下に移動させる＝データの存在する最後のセル
        NB = NB - 9
        If NB > 1000 Then
            NB = 0
        End If

        Label11.Text = NB
        ReDim IB(NB)
        ReDim IZ(3, NB)
        For k = 1 To NB
            IB(k) = xlsheet.Cells(k + 9, 1).Value
            IZ(1, k) = xlsheet.Cells(k + 9, 2).Value
            IZ(2, k) = xlsheet.Cells(k + 9, 3).Value
            IZ(3, k) = xlsheet.Cells(k + 9, 4).Value
        Next k

        xlsheet = xlApp.Worksheets(5)
        '外力荷重
        'ここからデータの読み込み
        NF = xlsheet.Range("A9").End(EXCEL.XlDirection.xlDown).Row '値が入力されているのセルの数を数える:xldownでAllに下に移動させる＝データの存在する最後のセル
        NF = NF - 9
        If NF > 1000 Then
            NF = 0
        End If

        Label12.Text = NF
        ReDim IIF(NF)
        ReDim FF(3, NF)
        Dim j As Integer
        ' Only zeroes the loads; Button6 adds them to TF.
        For j = 1 To N
            TF(j) = 0
        Next j

        For j = 1 To NF
            IIF(j) = xlsheet.Cells(j + 9, 1).Value
            FF(1, j) = xlsheet.Cells(j + 9, 2).Value
            FF(2, j) = xlsheet.Cells(j + 9, 3).Value
            FF(3, j) = xlsheet.Cells(j + 9, 4).Value
        Next j

    End Sub
End Class
