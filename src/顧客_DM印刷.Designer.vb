<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 顧客_DM印刷
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Checkオール全角 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonバーコード付 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton住所無し As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton住所有 As System.Windows.Forms.RadioButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Com削除 As System.Windows.Forms.Button
    Friend WithEvents com一覧表印刷 As System.Windows.Forms.Button
    Friend WithEvents OPT封筒 As System.Windows.Forms.RadioButton
    Friend WithEvents Frm封筒宛名OPT As System.Windows.Forms.GroupBox
    Friend WithEvents Combo封筒タイプ As System.Windows.Forms.ComboBox
    Friend WithEvents Checkオール全角2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check自社名印刷2 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel封筒サイズ As System.Windows.Forms.Panel
    Friend WithEvents Txt高さ As System.Windows.Forms.TextBox
    Friend WithEvents Txt横幅 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl横幅 As System.Windows.Forms.Label
    Friend WithEvents Lbl高さ As System.Windows.Forms.Label
    Friend WithEvents Check郵便番号枠印字有無 As System.Windows.Forms.CheckBox
    Friend WithEvents COM封筒宛名位置編集 As System.Windows.Forms.Button
    Friend WithEvents Combo宛名領域 As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl領域名 As System.Windows.Forms.Label
    Friend WithEvents Check領域区切り線 As System.Windows.Forms.CheckBox
    Friend WithEvents Check両面印刷 As System.Windows.Forms.CheckBox
    Friend WithEvents FrmリストOPT As System.Windows.Forms.GroupBox
    Friend WithEvents Checkリスト変更禁止 As System.Windows.Forms.CheckBox

    Dim 印刷数MODE As String = ""               '印刷数の値を取得する方法を指定する
    Dim 商品欄現在頁 As String = "初期頁"          '印刷途中での印刷中頁を指定する
    Dim 商品欄_開始行 As Short                     '印刷項目数をカウント　　但し印刷項目数 > 1
    Dim 商品欄頁 As Short                     '印刷項目数をカウント　　但し印刷項目数 > 1
    Dim ラベル番号 As String = ""               '葉書宛名の残り印刷数の解釈
    Dim 最大列数 As Short                       'ラベルの最大列数
    Dim 最大段数 As Short                       'ラベルの最大段数
    Dim ラベルTOP As Single                'ラベルの上部余白
    Dim ラベルLEFT As Single               'ラベルの左部余白
    Dim 横間隔 As Single                   'ラベル1ケ分の横幅
    Dim 縦間隔 As Single                   'ラベル1ケ分の縦幅
    Dim ラベル高さ As Single               'ラベル1ケ分の横高さ
    Dim ラベル幅 As Single                 'ラベル1ケ分の幅
    Dim 画像数MAX As Short                      '文面に登録できる画像数
    Dim 共通文数MAX As Short                    '文面に登録できる共通語数
    Dim 読込中止FLAG As Short
    Dim POS0 As System.Drawing.Point
    Dim POS1 As System.Drawing.Point
    Dim POS2 As System.Drawing.Point
    Dim FNT As Font
    Dim PEN1 As System.Drawing.Pen
    Dim COL2 As SolidBrush
    Dim RECT As Rectangle          '印刷範囲を記録
    'マウス操作の系座標を記録
    Dim SX As Single                       'クリークの開始X座標
    Dim SY As Single                       'クリークの開始Y座標
    Dim EX As Single                       'マウスの終点X座標
    Dim EY As Single                       'マウスの終点Y座標
    Dim CUU As Integer                            '選択した共通文のＰＩＣインデックスを記録する
    Dim CPU As Integer                            '選択した商品画像のＰＩＣインデックスを記録する
    Dim MEM開始頁 As Short                     '再印刷指令時現在頁を記録する
    Dim 行NO As Long                              'リストデータの解析時に参照する
    Dim 並替対象 As String                        'リストデータの並び替えモード
    Dim 昇順降順MEM As String                     'リストデータの並び替えモード
    Dim 位置(65000) As Integer                    'リストデータの対象者の行番号
    Dim 対象者MAX As Integer                      'リストデータの対象人数
    Dim 紙面CU As Short                                'スクロールバーの移動位置
    Dim 文面用紙の向き As String = ""
    Dim 率MEM As Single

    Dim 封筒左右調整値 As Short                  '封筒印刷時の左右調整値
    Dim 封筒上下調整値 As Short                  '封筒印刷時の上下調整値
    Dim 宛名氏名のみFLAG As String
    Dim 宛名文数MAX As Integer = 50 + 1 '文章マックス
End Class
