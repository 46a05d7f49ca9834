' Declares the controls of a Windows Forms form and the form-level state its code works on:
' font-name strings, scroll ratios, remembered codes and tax rate, a print mode, and a set of
' same-sized arrays. The constructor builds the controls through InitializeComponent, and Dispose
' releases the component container before handing off to the base form. With Option Strict Off,
' implicit narrowing conversions and late binding compile here without errors.
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class バーコードラベル作成_印刷
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Managed components are released only when called with Disposing True, and the Nothing
		' check covers a form whose container was never assigned.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base form is disposed on both the True and False paths, so its own resources are
		' freed even when the container step is skipped.
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents ComBC摘要参照1 As System.Windows.Forms.Button
    Public WithEvents ComBC摘要参照2 As System.Windows.Forms.Button
    Public WithEvents ComBC摘要参照3 As System.Windows.Forms.Button
    Public WithEvents Com保存 As System.Windows.Forms.Button
    Public WithEvents Txt税率 As System.Windows.Forms.TextBox
    Public WithEvents Com税率変更 As System.Windows.Forms.Button
    Public WithEvents Txt摘要3 As System.Windows.Forms.TextBox
    Public WithEvents Txt摘要2 As System.Windows.Forms.TextBox
    Public WithEvents Txt容量 As System.Windows.Forms.TextBox
    Public WithEvents Txt摘要1 As System.Windows.Forms.TextBox
    Public WithEvents Txt印刷枚数 As System.Windows.Forms.TextBox
    Public WithEvents Txt型式 As System.Windows.Forms.TextBox
    Public WithEvents TXT売単価 As System.Windows.Forms.TextBox
    Public WithEvents Txt税込売価 As System.Windows.Forms.TextBox
    Public WithEvents Com単位参照 As System.Windows.Forms.Button
    Public WithEvents Lbl在庫管理 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Lbl単価 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Lblバーコード As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
#End Region 

	''' <summary>
	''' This is not initialized, so it starts at 0 until assigned.
	''' </summary>
	Dim ラベル番号 As Integer
	'ラベルの最大列数
	'ラベルの最大段数

	'ラベルの余白

	'ラベルの間隔(マス目境界の)
	'ラベルのサイズ

	Private VScrol率 As Single
	''' <summary>
	''' Both scroll ratios start at 0.0 until code assigns them.
	''' </summary>
	Private HScrol率 As Single

	'印刷調整用変数
	'商品名
	''' <summary>
	''' Starting as an empty string rather than Nothing lets string members be called on it before a
	''' font name is assigned.
	''' </summary>
	Private 品名FN As String = ""
	'バーコード
	Private BCordFN As String = ""
	'売価
	Private 売価FN As String = ""
	'容量 　　(当時は単位をこの表示位置に書いてた・・・)
	Private 容量FN As String = ""
	'摘要1
	Private 摘要1FN As String = ""
	'摘要2
	Private 摘要2FN As String = ""
	'摘要3
	Private 摘要3FN As String = ""

	'印刷時の縮尺率
	Private MEM_変更前価格 As Double
	Private GBコード1 As String = "" 'テキストボックスに入っていたデータ保持用
	Private GBコード2 As String = ""
	Private MEM税率 As String = ""
	Private 今年月日 As String = ""
	''' <summary>
	''' Unlike the empty font-name strings, the print mode starts non-empty as 通常, so any code that
	''' reads it sees that value until something reassigns it.
	''' </summary>
	Private 印刷MODE As String = "通常"

	''' <summary>
	''' Each of these arrays has upper bound 10000, giving 10001 slots indexed 0 to 10000, so one
	''' index can address the matching slot in every array. An index above 10000 throws
	''' IndexOutOfRangeException.
	''' </summary>
	Dim 候補商品ID(10000) As String
	Dim 型式(10000) As String
	Dim 税込単価(10000) As Double
	Dim バーコード(10000) As String
	Dim 容量(10000) As String
	Dim 摘要1(10000) As String
	Dim 摘要2(10000) As String
	Dim 摘要3(10000) As String
	Dim 管理有無(10000) As Short

End Class
