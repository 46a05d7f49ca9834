''' <summary>メニュー画面。入力中の規制で 補助処理 が止まる (関数部0.データー入力中の補助処理の規制制御)。</summary>
Public Class メニューFORM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The button is Public so that code outside the form can reach it.
    ''' </summary>
    Public Com補助処理 As New Button With {.Location = New Point(20, 20), .Size = New Size(200, 40), .Text = "補助処理"}
    ''' <summary>
    ''' This is a read-only box showing "4". Its colours are OLE integers converted by
    ''' ColorTranslator.FromOle.
    ''' </summary>
    Public TxtNO_4 As New TextBox With {.Location = New Point(230, 30), .Size = New Size(40, 20), .Text = "4", .ReadOnly = True,
        .ForeColor = ColorTranslator.FromOle(&H80FF), .BackColor = ColorTranslator.FromOle(&H80FFFF)}

    Public Sub New()
        ' The Name is fixed here because code keyed on Form.Name, such as フォーム位置設定, uses it.
        Me.Name = "メニューFORM"
        Me.Text = "メニュー"
        Me.ClientSize = New Size(300, 80)
        Me.Controls.AddRange(New Control() {Com補助処理, TxtNO_4})
    End Sub

End Class
