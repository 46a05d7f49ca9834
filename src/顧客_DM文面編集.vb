' Declares the designer-managed half of a Windows Forms editing form. It releases its component
' container on disposal and holds arrays of control references grouped by block kind: three
' greeting slots, fifty common-text slots, ten individual-text slots and ten image slots. It also
' keeps working values for position, font, scale and scroll. The constructor runs the base form
' constructor and then InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class 顧客_DM文面編集
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if releasing the components throws.
        Try
            ' Components are released only on an explicit Dispose, where disposing is True, and
            ' only if a container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _Slider高さ As System.Windows.Forms.TrackBar
    Friend WithEvents _Slider横幅 As System.Windows.Forms.TrackBar
    Friend WithEvents COM画像削除 As System.Windows.Forms.Button

#Region "作業変数"
    Private XPOS As Single
    Private YPOS As Single
    Private MEMDAT As String

    Private 既定フォント名 As String
    Private 既定フォントサイズ As Single       '既定のフォントサイズ

    Private 個別_POS, 共通_POS, 画像_POS, 挨拶_POS As Short

    Private 変更前FNAME As String
    Private 縮小率 As Single                '実行時の縮小率
    Private VScrol率, HScrol率 As Single    '実行時変数

    Private G文面ファイル名 As String '文面テーブルのパスと名称
    Private G抽出区分 As String

#End Region

#Region "グローバル変数"
    Private G用紙SIZE As String

    Private 編集MODE As String
    Private XPOS2 As Single
    Private YPOS2 As Single
    Private 拡縮比率 As Single
    Private 連動元 As String
    Private 達成有無 As String

#End Region

    Private MEM変更前サイズ As Integer '実行時変数
    Private 個別文NO_MEM As Short
    ''' <summary>
    ''' Field initializers run in declaration order, so this 49 must be set before the common-text
    ''' arrays below use it as their bound. Upper bound 49 gives 50 slots, indexes 0 to 49. Moving
    ''' this line below them would leave the bound at 0, giving one slot each.
    ''' </summary>
    Private 共通文数MAX As Integer = 49 '<== 文面追加対応 ２０２０／０１／１６ 共通文は50まで
    Private 画像数MAX As Integer = 9

    ''' <summary>
    ''' A VB array bound is the last index, so (9) gives 10 elements, 0 to 9, the same count as
    ''' 画像数MAX + 1.
    ''' </summary>
    Private Picture画像(9) As PictureBox

    Private Image1(9) As PictureBox    '画像用　２０１４／１０／２２
    Private PICImage(9) As Image   '画像用　２０１１／１１／２２
    Private Image控え As Image

    ''' <summary>
    ''' Greeting arrays use bound 2, so each has three slots, 0 to 2.
    ''' </summary>
    Private Picture挨拶文(2) As PictureBox               '挨拶文
    Private Picture共通文(共通文数MAX) As PictureBox     '共通文
    Private Picture個別文(9) As PictureBox               '個別文

    Private Check共通文表示有無(共通文数MAX) As CheckBox     '共通文
    Private Txt共通文(共通文数MAX) As TextBox                 '共通文
    Private Txt_共通X(共通文数MAX) As TextBox                 '共通文
    Private Txt_共通Y(共通文数MAX) As TextBox                 '共通文
    Private Combo共通文字サイズ(共通文数MAX) As ComboBox      '共通文
    Private Combo共通文フォント(共通文数MAX) As ComboBox      '共通文
    Private Pict共通文カラー(共通文数MAX) As PictureBox       '共通文
    Private Check縦書き共通(共通文数MAX) As CheckBox          '共通文

    Private Check個別文章表示有無(9) As CheckBox     '個別文
    Private Txt個別文章(9) As TextBox                 '個別文
    Private Txt_個別X(9) As TextBox                 '個別文
    Private Txt_個別Y(9) As TextBox                 '個別文
    Private Combo個別文字サイズ(9) As ComboBox      '個別文
    Private Combo個別文フォント(9) As ComboBox      '個別文
    Private Pict個別文カラー(9) As PictureBox       '個別文
    Private Check縦書き_個別(9) As CheckBox          '縦書き

    Private Lblセット文番号表示用(9) As Label '2010/08/08
    Private セット文字の番号(9) As String '2010/08/08

    Private Option挨拶文(2) As RadioButton
    Private Frame挨拶文編集_内枠(2) As Panel
    Private Check挨拶文表示有無(2) As CheckBox
    Private Txt挨拶_X(2) As TextBox
    Private Txt挨拶_Y(2) As TextBox
    Private Combo挨拶文字サイズ(2) As ComboBox
    Private Combo挨拶文フォント(2) As ComboBox
    Private Picture挨拶文色(2) As PictureBox
    Private Txt挨拶文(2) As TextBox

    ''' <summary>
    ''' Bound 10 gives these two arrays 11 elements, one more than the image picture arrays.
    ''' </summary>
    Private Frame画像内枠(10) As Panel
    Private Option画像SUB(10) As RadioButton

    Private Picture_SMN(9) As PictureBox
    Private Checkロゴ表示有無(9) As CheckBox  '2011/01/05

    Private Check縦横比維持(9) As CheckBox
    Private Txtロゴ横幅(9) As TextBox
    Private Txtロゴ高さ(9) As TextBox
    Private Txtロゴ_X(9) As TextBox
    Private Txtロゴ_Y(9) As TextBox
    Private Slider横幅(9) As TrackBar
    Private Slider高さ(9) As TrackBar

    Private Lbl横幅(9) As Label
    Private Lbl高さ(9) As Label
    Private Lbl水平位置(9) As Label
    Private Lbl垂直位置(9) As Label
    Private Lbl取得先フォルダ(9) As Label

    Private CUU As Integer = 0

    ''' <summary>
    ''' InitializeComponent creates the WithEvents controls, so any code touching them must come
    ''' after this call.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        MyBase.New()

        InitializeComponent()                   ' ''<------<<<<<<<追加２０２１／０１／０５
    End Sub

End Class
