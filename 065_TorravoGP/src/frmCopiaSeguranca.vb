''' <summary>
''' The backup window that the payroll date screen (frmDataFolha) opens before it goes on when
''' back-gp.txt is missing: the caller lists the database files (lstArquivos), names the backup
''' (txtNomeArquivo, e.g. GP0007.ARJ) and the service (txtServico "SALVA"); "Salvar" copies the
''' listed files into a folder of that name (its extension dropped: no ARJ packer here) under
''' the folder typed in txtDestino and sets glbErro to -1; "Cancelar" leaves glbErro at 0, which
''' the caller reads as "no backup made".
''' </summary>
Friend Class frmCopiaSeguranca
    Inherits frmBase

    Public WithEvents lstArquivos As New VBLibrary.VB6ListBox With {.Left = 12, .Top = 12, .Width = 456, .Height = 120}
    Public WithEvents txtNomeArquivo As New TextBox With {.Left = 12, .Top = 144, .Width = 200}
    Public WithEvents txtDestino As New TextBox With {.Left = 220, .Top = 144, .Width = 248}
    Public WithEvents txtServico As New TextBox With {.Left = 12, .Top = 176, .Width = 80, .ReadOnly = True}
    Public WithEvents cmdSalvar As New Button With {.Left = 300, .Top = 176, .Width = 80, .Text = "Salvar"}
    Public WithEvents cmdCancelar As New Button With {.Left = 388, .Top = 176, .Width = 80, .Text = "Cancelar"}

    Public Sub New()
        MyBase.New()
        Me.Text = "Cópia de Segurança"
        Me.ClientSize = New Size(480, 212)
        Me.Controls.AddRange(New Control() {lstArquivos, txtNomeArquivo, txtDestino, txtServico, cmdSalvar, cmdCancelar})
        txtDestino.Text = IO.Directory.GetCurrentDirectory()
    End Sub

    Private Sub cmdSalvar_Click(sender As Object, e As EventArgs) Handles cmdSalvar.Click
        Try
            If txtServico.Text = "SALVA" Then
                Dim pasta = IO.Path.Combine(txtDestino.Text, IO.Path.GetFileNameWithoutExtension(txtNomeArquivo.Text))
                IO.Directory.CreateDirectory(pasta)
                For i = 0 To lstArquivos.Items.Count - 1
                    Dim arquivo = CStr(lstArquivos.Items(i))
                    If IO.File.Exists(arquivo) Then
                        ' Each file keeps its folder's name in front (GPGCETIL.MDB, 0007_GPCETIL.MDB).
                        Dim nome = IO.Path.GetFileName(arquivo)
                        Dim pastaOrigem = IO.Path.GetFileName(IO.Path.GetDirectoryName(arquivo))
                        If i > 0 Then nome = pastaOrigem & "_" & nome
                        IO.File.Copy(arquivo, IO.Path.Combine(pasta, nome), True)
                    End If
                Next
                glbErro = -1
            End If
            Me.Close()
        Catch ex As Exception
            supSMsgBox("Não foi possível fazer a cópia de segurança: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

End Class
