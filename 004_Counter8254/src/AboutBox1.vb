''' <summary>
''' About box of the example programs: the title, version and description of the program that
''' opens it, from My.Application.Info. OK closes it.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    Private ReadOnly labelInfo As New Label()
    Private ReadOnly OKButton As New Button()

    Public Sub New()
        Me.Text = "About " & My.Application.Info.Title
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 140)

        labelInfo.Location = New Point(12, 12)
        labelInfo.Size = New Size(336, 80)
        labelInfo.Text = My.Application.Info.Title & Environment.NewLine & _
                         "Version " & My.Application.Info.Version.ToString() & Environment.NewLine & Environment.NewLine & _
                         My.Application.Info.Description

        OKButton.Text = "OK"
        OKButton.DialogResult = DialogResult.OK
        OKButton.Location = New Point(273, 105)
        Me.AcceptButton = OKButton

        Me.Controls.Add(labelInfo)
        Me.Controls.Add(OKButton)
    End Sub
End Class
