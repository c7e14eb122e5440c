' Clears the form, runs the file export and prepares employee selection, and also finds a rest
' weekday within a repeating cycle. Export checks the output name, asks before overwriting, opens
' the file, sets glbNomeArquivoDisco, then passes the open file number to ExportacaoArquivoFicha
' before closing the file and restoring the panels.
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Public Class clrFichaRegistro
    Inherits SULibrary.SUControlador

    'Variaveis do Formulario

    Public WithEvents txtNmArquivo As SUControls.ISUMask
    Public WithEvents chkAcentuacao As SUControls.ISUCheckBox

    Public Sub sbbButtonBar_Limpa()
        Try

            ' The contract mask is cleared only when the registration number evaluates to 9999999,
            ' and this happens before the general form clear.
            If Val(txtCdMatricula.Text) = 9999999 Then
                mskSqContrato.Clear()
            End If
            Limpa_form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cmdOkexporta_Click()
        Dim intArq As Integer
        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Trim(txtNmArquivo.Text) = "" Then
                supSMsgBox("Nome do arquivo de saída deve ser informado.", 48)
                supVoltaCampo(txtNmArquivo)
                Exit Sub
            ElseIf Dir6(txtNmArquivo.Text, FileAttribute.Normal) <> "" Then
                ' Only an answer of 6 deletes the existing file; any other answer leaves the
                ' export without creating anything.
                If supFMsgBox("Arquivo " & txtNmArquivo.Text & " já existe. Deseja recriá-lo?", 36, 0) = 6 Then
                    Kill(txtNmArquivo.Text)
                Else
                    Exit Sub
                End If
            End If

            intArq = FreeFile6(0)
            FileOpen6(intArq, txtNmArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then
                intArq = 0
                supSMsgBox("Erro na criação do arquivo de saída.", 16)
                Exit Sub
            End If

            ' Holds the accent flag followed by the file name, for example "IN" plus "S" plus
            ' "C:\f.txt" gives "INSC:\f.txt".
            glbNomeArquivoDisco = "IN" & If(chkAcentuacao.Value <> 0, "S", "N") & txtNmArquivo.Text

            ' The file must stay open until this returns, since the export writes through intArq.
            ExportacaoArquivoFicha(intArq)

            FileClose6(intArq)

            panExporta.Visible = False
            txtDados.Visible = True

        Catch ex As Exception
            FileClose6(intArq)
            panExporta.Visible = False
            txtDados.Visible = True
            supTrataErro(Err, Nothing)

        Finally
            ' Resets the cursor on every exit, including the early Exit Sub paths.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    Private Sub cmdSeleciona_Click()

        Try

            ' Flags are set before Show so the selection form receives them.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Function diasemanarepouso(parData, parPosicao, parTamanhoEscala)
        Dim intContador As Short

        parData = DateValue(parData)
        ' The date's OLE serial modulo the cycle length, plus one, gives the position: serial
        ' 45000 with length 7 gives 5.
        intContador = (CInt(CDate(parData).ToOADate()) Mod CInt(parTamanhoEscala)) + 1

        ' Steps forward a day at a time until the position matches: from 5 with target 1 this
        ' takes three days. parPosicao must lie between 1 and parTamanhoEscala, or the loop does
        ' not end.
        While intContador <> parPosicao
            parData = DateAdd6("d", 1, parData)
            intContador = (CInt(CDate(parData).ToOADate()) Mod CInt(parTamanhoEscala)) + 1
        End While

        diasemanarepouso = Weekday6(CDate(parData), 1)

    End Function
End Class
