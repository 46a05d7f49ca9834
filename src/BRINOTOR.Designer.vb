Partial Public Class GLV
	Public Structure PASW
		<VBFixedString(32)> Public PS As String '管理担当PASS
		Public PH As Short          '管理担当PASS
	End Structure

	Public Shared 設定値FLDPASS As String '.設定値.PASS

	Public Shared CONS As String     '.DBコネクション
	Public Shared GFD1 As String    '------------選択フォルダ
	Public Const 初期フォルダ As String = "C:\DB_DATA15\"    'c:DBDATA
	Public Const 財務ファイル名 As String = "財務.MDB" '<<<<<<<<<<<<< MDB 

	Public Const 商品入出MAX As Short = 30     'EX:売上入力->30件　152501

	Public Shared RC許可 As String
	Public Shared CLIENT As String '基底起動時タイトル

	Public Shared 担当者NO As Short '1以上 管理者(Admin)=0

	Public Shared 作業中月度 As String   '先頭セットは->年度末                '･･･月度 年度末(Kimatu)
	Public Shared 作業中日付 As String   '先頭セットは->年度末                '･･･日付
	Public Shared GMSG As String
	Public Const 楽店務版名 As String = "ST版"

	Public Shared 邦暦変換可能最大西暦年月日 As Date   '当初規定が判らない時出す

	'年号=ダミー年号=除く　数=１にも　敢えて　1～　ダミー除く
	Public Shared 対応年号NO_MAX As Short     '★

	Public Shared TB年号(7, 3) As String    '1班1年号
	Public Shared TB西暦日付(7) As Date      '1班1西暦日付
	Public Shared TBNO(7) As Short '班別 1～7
	Public Shared G邦示 As New Globalization.CultureInfo("ja-JP")  '和暦取得用

	'１４以前//////////////////////////////////////////////////////////////////////////////
	Public Shared 分類の1 As String
	Public Shared 分類の2 As String
	Public Shared 分類の3 As String
	Public Shared CD現金ーーー As String
	Public Shared CD当座預金ー As String
	Public Shared CD受取手形ー As String
	Public Shared CD売掛金ーー As String
	Public Shared CD割賦売掛金 As String
	Public Shared CD商品ーーー As String
	Public Shared CD支払手形ー As String
	Public Shared CD買掛金ーー As String
	Public Shared CD消費税ーー As String
	Public Shared CD先期繰越金 As String
	Public Shared CD先期利益ー As String
	Public Shared CD当期利益ー As String
	Public Shared CD現金売上ー As String
	Public Shared CD掛売上ーー As String
	Public Shared CD割賦売上ー As String
	Public Shared CD売上値引き As String
	Public Shared CD仕入ーーー As String
	Public Shared CD仕入割戻し As String
	Public Shared CD諸口ーーー As String
	Public Shared CD残高ーーー As String
	Public Shared CD主力の口座 As String
	'/////////////////////////////////////////////////////////////////////////////////////////

	'任意                /////////////////////////////////////////////////////////////////////////////////////////
	Public Shared 変更可能月数 As Integer
	Public Shared CapsLock_MEMO As String
	'任意                /////////////////////////////////////////////////////////////////////////////////////////

End Class


'@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@ 見当たらない時
Public Class Gダミー

	Private Shared DBA As System.Data.OleDb.OleDbConnection

	Public Shared Sub Connection_OPEN(ByVal G_CONS_A As String)

		If DBA Is Nothing Then
		Else
			DBA.Close()
		End If


		DBA = New System.Data.OleDb.OleDbConnection(G_CONS_A)
		DBA.Open()
	End Sub


	Public Shared Sub DBBA閉じる()
		DBA.Close()
	End Sub


	Public Shared Sub DBBA開く()
		DBA.Open()
	End Sub

End Class
