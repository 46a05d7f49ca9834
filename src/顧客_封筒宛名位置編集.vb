' Declares the controls and state of an envelope address-position editing form: parallel control
' arrays indexed per address line and per image slot, an envelope-size array, and disposal of the
' form's component container.
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class 顧客_封筒宛名位置編集
    Inherits System.Windows.Forms.Form
    '----------------------------------------------------------------------
    '　顧客_各種郵便宛名位置編集.frm
    '----------------------------------------------------------------------

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents COM画像削除 As System.Windows.Forms.Button

    ''' <summary>
    ''' Arrays are declared by upper bound, so 51 gives 52 slots, indices 0 to 51; fields initialize
    ''' in declaration order, so this value is set before the arrays below are sized.
    ''' </summary>
    Dim 宛名文数MAX As Integer = 51
    ''' <summary>
    ''' Each array from here through Check縦書き shares one index per address line, so entry i of every
    ''' array belongs to the same line.
    ''' </summary>
    Dim Picture宛名文(宛名文数MAX) As System.Windows.Forms.PictureBox
    Dim Lbl行NO(宛名文数MAX) As System.Windows.Forms.Label
    Dim Txt宛名文(宛名文数MAX) As System.Windows.Forms.TextBox
    Dim Txt_位置X(宛名文数MAX) As System.Windows.Forms.TextBox
    Dim Txt_位置Y(宛名文数MAX) As System.Windows.Forms.TextBox
    Dim Combo宛名文字サイズ(宛名文数MAX) As System.Windows.Forms.ComboBox
    Dim Combo宛名文フォント(宛名文数MAX) As System.Windows.Forms.ComboBox
    Dim Pict宛名文カラー(宛名文数MAX) As System.Windows.Forms.PictureBox
    Dim Check縦書き(宛名文数MAX) As System.Windows.Forms.CheckBox

    Dim FFDS() As 封筒タイプサイズ
    Dim 調整値MEM As Short

    Dim 達成有無 As String

    ''' <summary>
    ''' The image arrays below are sized with a literal 9 (ten slots, 0 to 9), not with this field.
    ''' </summary>
    Dim 画像数MAX As Integer = 9

    'ロゴと印影と手書
    Dim Picture画像(9) As System.Windows.Forms.PictureBox
    Dim Image1(9) As System.Windows.Forms.PictureBox
    Dim PICImage(9) As System.Drawing.Image

    ''' <summary>
    ''' These two arrays have upper bound 10, so they hold eleven entries, one more than the other
    ''' image arrays.
    ''' </summary>
    Dim Frame画像内枠(10) As System.Windows.Forms.Panel
    Dim Option画像SUB(10) As System.Windows.Forms.RadioButton
    Dim Picture_SMN(9) As System.Windows.Forms.PictureBox
    Dim Checkロゴ表示有無(9) As System.Windows.Forms.CheckBox
    Dim Check縦横比維持(9) As System.Windows.Forms.CheckBox
    Dim Txtロゴ横幅(9) As System.Windows.Forms.TextBox
    Dim Txtロゴ高さ(9) As System.Windows.Forms.TextBox
    Dim Txtロゴ_X(9) As System.Windows.Forms.TextBox
    Dim Txtロゴ_Y(9) As System.Windows.Forms.TextBox
    Dim Slider横幅(9) As System.Windows.Forms.TrackBar
    Dim Slider高さ(9) As System.Windows.Forms.TrackBar
    Dim Lbl横幅(9) As System.Windows.Forms.Label
    Dim Lbl高さ(9) As System.Windows.Forms.Label
    Dim Lbl水平位置(9) As System.Windows.Forms.Label
    Dim Lbl垂直位置(9) As System.Windows.Forms.Label
    Dim Lbl取得先フォルダ(9) As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose call and only if the container
            ' was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
