''' <summary>
''' A calculator form that takes two numbers typed into text boxes and an operator picked from a
''' drop-down list, and shows the result returned by a VC04.cls0311VC04 object. Load fills the
''' operator list with four symbols and empties the boxes, and a shared KeyPress handler limits both
''' number boxes to digits, one period and backspace. Each Calc click creates a fresh calculator
''' object in the WithEvents field, passes the three texts to pdblCalc, writes the returned value
''' into txtAns and releases the object. Errors the object raises through pevtError while it is held
''' are shown in a message box titled with the form caption.
''' </summary>
Public Class frm0311VBVC
    Inherits System.Windows.Forms.Form

    '--  オブジェクト：
    '--  TextBox  txtNum1
    '--  TextBox  txtNum2
    '--  ComboBox  cboTerm
    '--  TextBox  txtAns
    '--  Button  cmdCalc

    '--  親クラス VC04 のインスタンス用
    Private WithEvents mobjCalc As VC04.cls0311VC04

    '--  メイン エントリ ポイント
    <System.STAThread()> _
    Public Shared Sub Main()
        ' Runs the message loop on a new form until that form closes, and STAThread gives Windows
        ' Forms the single-threaded apartment it expects.
        System.Windows.Forms.Application.Run(New frm0311VBVC)
    End Sub

    ''' <summary>
    ''' The designer controls must exist before Load fires, so InitializeComponent runs here right
    ''' after the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '--  この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    '--------------------------------------------------------------------------------
    '--  初めてオープンするときに一度だけ実行される
    '--  
    '--  機能            ：メイン処理
    '--  戻り値          ：なし
    '--  機能説明        ：－注意イベントをキャンセルしたいときは aevtEventArgs.cancel を True にする
    '--  備考            ：－
    '--------------------------------------------------------------------------------
    Private Sub frm0311VBVC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '--  cboTerm 初期化
        Me.cboTerm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' BeginUpdate and EndUpdate hold off redrawing while the list is rebuilt, and Clear leaves
        ' exactly these four items.
        Call Me.cboTerm.BeginUpdate()
        Call Me.cboTerm.Items.Clear()
        ' The item text is what cmdCalc_Click passes as the operator, so these symbols are what
        ' pdblCalc receives, and with DropDownList no other text can be typed.
        Call Me.cboTerm.Items.Add("＋")
        Call Me.cboTerm.Items.Add("－")
        Call Me.cboTerm.Items.Add("×")
        Call Me.cboTerm.Items.Add("÷")
        Call Me.cboTerm.EndUpdate()

        '--  txtNum1/2, txtAns 初期化
        Me.txtNum1.Text = ""
        ' Because the boxes start empty, a Calc click before any input passes empty strings to
        ' pdblCalc.
        Me.txtNum2.Text = ""
        Me.txtAns.Text = ""

        Exit Sub

    End Sub

    '--------------------------------------------------------------------------------
    '--  数値入力制限
    '--  
    '--  機能            ：入力制限を行う
    '--  戻り値          ：なし
    '--  機能説明        ：－
    '--  備考            ：－
    '--------------------------------------------------------------------------------
    Private Sub subNumCheck(ByVal sender As System.Object, _
                            ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                            Handles txtNum1.KeyPress, txtNum2.KeyPress

        ' Example: with txtNum1 holding 3.1, a second period is refused, while typing 3 and then a
        ' period is accepted. Any key besides digits, the period and backspace is refused, such as
        ' a minus sign or the letter e, so negative numbers cannot be typed.
        If e.KeyChar = "." Then
            '--  ピリオドが重複しているなら、キーイベントを無効にする
            If sender.text.IndexOf(".") >= 0 Then
                ' Setting Handled stops the TextBox from inserting the character.
                e.Handled = True
            End If
        ElseIf e.KeyChar < "0" OrElse _
               e.KeyChar > "9" Then
            '--  バックスペース以外の数字以外なら、キーイベントを無効にする
            '--  バックスペースが 8 なのでチェックに利用する
            If e.KeyChar <> Chr(8) Then
                ' Backspace is Chr(8), which falls below 0 in the range test, so it must be let
                ' through or typed digits could not be erased.
                e.Handled = True
            End If
        End If

        Exit Sub

    End Sub

    '--------------------------------------------------------------------------------
    '--  テキストボックスGotFocusイベントハンドラ
    '--  
    '--  機能            ：フォーカス取得時に背景色を変更します
    '--  戻り値          ：なし
    '--  機能説明        ：－
    '--  備考            ：－
    '--------------------------------------------------------------------------------
    Private Sub subGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles txtNum1.GotFocus, txtNum2.GotFocus, cboTerm.GotFocus

        '--  この行はサンプルです。
        '--  ずべてのコントロールで行っているのであればここに記述するよりも
        '--  [イベントでサブルーチンをまとめる]を行った方が良いです。
        sender.BackColor = Color.Lime

        ' sender is used late bound, so one handler colours both TextBoxes and the ComboBox. The
        ' Lime set here stays until subLostFocus resets the same control, so the highlight follows
        ' focus among these three controls.
        Exit Sub

    End Sub

    '--------------------------------------------------------------------------------
    '--  テキストボックスLostFocusイベントハンドラ
    '--  
    '--  機能            ：フォーカス消失時に背景色を白に戻します
    '--  戻り値          ：なし
    '--  機能説明        ：－
    '--  備考            ：－
    '--------------------------------------------------------------------------------
    Private Sub subLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                             Handles txtNum1.LostFocus, txtNum2.LostFocus, cboTerm.LostFocus

        '--  この行はサンプルです。
        '--  ずべてのコントロールで行っているのであればここに記述するよりも
        '--  [イベントでサブルーチンをまとめる]を行った方が良いです。
        sender.BackColor = System.Drawing.SystemColors.Info

        ' Focus loss sets the system Info colour, the tooltip background, rather than a fixed
        ' white.
        Exit Sub

    End Sub

    '--------------------------------------------------------------------------------
    '--  計算ボタン Click イベント
    '--  
    '--  機能            ：計算ボタン押下時の処理
    '--  戻り値          ：なし
    '--  機能説明        ：－
    '--  備考            ：－
    '--------------------------------------------------------------------------------
    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles cmdCalc.Click

        '--  VC04 インスタンスを生成
        '--  イベントのないオブジェクトを生成するなら
        '--  イベント処理の記述をすることができます。
        mobjCalc = New VC04.cls0311VC04

        '--  計算実行
        txtAns.Text = CStr(mobjCalc.pdblCalc(txtNum1.Text, txtNum2.Text, cboTerm.Text))

        '--  VC04 インスタンスを開放
        mobjCalc = Nothing

        ' Setting mobjCalc to Nothing also detaches the WithEvents handler, so pevtError reaches
        ' this form only while pdblCalc runs within a click.
        Exit Sub

    End Sub

    '--------------------------------------------------------------------------------
    '--  mobjCalc クラスエラーイベント
    '--  
    '--  機能            ：mobjCalc クラスエラーイベントでエラーを捕捉します
    '--  戻り値          ：なし
    '--  機能説明        ：－
    '--  備考            ：アクティブエラー情報のうち必要と思われるものを
    '--                  ：メッセージボックスに表示しています。
    '--------------------------------------------------------------------------------
    Private Sub mobjCalc_pevtError(ByVal vintError As Integer, ByVal vstrError As String) _
                                   Handles mobjCalc.pevtError

        '--  この行はサンプルです。
        '--  実際にはここで検出した行番号、ファイル名もメッセージに記述する必要があります。
        '--  ファイル再利用による行番号の誤検出を防ぐには、
        '--  アプリケーションにおいてコード改行数よりも大きい数のオフセット値を
        '--  戻り値に追加するなどという設計方法もあります。
        Call System.Windows.Forms.MessageBox.Show(vstrError, Me.Text, _
                                                  System.Windows.Forms.MessageBoxButtons.OK, _
                                                  System.Windows.Forms.MessageBoxIcon.Exclamation)

        '--  この後でアプリケーション終了や次の処理へ移行を禁止する場合は
        '--  処理を追加してください。

        Exit Sub

    End Sub

End Class
