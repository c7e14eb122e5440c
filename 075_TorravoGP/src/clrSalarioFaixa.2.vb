' Controller code for a salary band screen, covering three tasks: a lookup button for the level
' code, deleting bands, and listing bands that carry a reference value. Both lookup and deletion
' read the structure code from mskcdEstrutura. Deletion and the listing read the band rows held in
' glfArrayFaixa. The lookup hands its input to ConsultaTabela through glbParametro and reads the
' chosen item back from glbItemSelect.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrSalarioFaixa
    Inherits SUControlador


    ''' <summary>
    ''' Deletion is refused unless this box is checked.
    ''' </summary>
    Public WithEvents chkVerifica As ISUCheckBox

    Public Sub mskcdnivel_ButtonClick()

        Try

            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Val turns empty or non-numeric text into 0, so the lookup then runs with structure
            ' 0.
            glbParametro = Val(mskcdEstrutura.Text)

            modGPLIB.ConsultaTabela("SalarioEstruturaNivel", "")

            ' An empty glbItemSelect means nothing was picked, so focus returns to the field
            ' without tabbing forward.
            If glbItemSelect <> "" Then

                mskcdnivel.Text = glbItemSelect

                supVoltaCampo(mskcdnivel)
                SendKeys("{TAB}", False)

            Else

                supVoltaCampo(mskcdnivel)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Exclui()

        Try
            ' Validation runs in order: the eSocial payroll check, the checkbox, in-use bands,
            ' existing rows, user confirmation, then authorization.
            If eSocial_TemFichaFinanceira_FolhaPagamento() Then Exit Sub

            If Not chkVerifica.Checked Then
                supSMsgBox("Para excluir deve ser selecionada a opção 'Identifica Faixas em Uso'.", vbExclamation)
                Exit Sub
            End If

            Dim sql As String

            For I As Short = 1 To VB6ArrayMethods.UBound6(glfArrayFaixa, 1)

                ' A band flagged "S" in campo12 is in use, and any one such band stops the
                ' deletion.
                If glfArrayFaixa(I).campo12 = "S" Then
                    supSMsgBox("Faixas estão sendo utilizadas no sistema.", vbExclamation)
                    Exit Sub
                End If

            Next

            ' The unmasked lotação text becomes a prefix, so "01" matches band codes such as 01,
            ' 010 and 0123; single quotes are doubled so they stay inside the SQL literal.
            glfTeste = supTiraMascara(txtcdLotacao.Text, glfRetorno)

            ' Verifica se existe ninguem nas faixas a serem excluidas
            sql = "SELECT * " & _
                "FROM SalarioFaixa " & _
                "WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " " & _
                    "AND cdFaixaSalarial LIKE '" & Replace(glfTeste, "'", "''") & "%'"

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpSalarioFaixa) Then Exit Sub

            Try
                If snpSalarioFaixa.EOF Then Exit Sub
            Finally
                ' Finally closes the recordset even when EOF exits the method, which happens
                ' silently when no rows match.
                snpSalarioFaixa.Close()
            End Try

            If Not supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            sql = "DELETE " & _
                "FROM SalarioFaixa " & _
                "WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " " & _
                    "AND cdFaixaSalarial LIKE '" & Replace(glfTeste, "'", "''") & "%'"

            ' The delete, both logs and the filter cleanup share one transaction; any exception
            ' rolls it back and is rethrown to the outer handler.
            supBeginTrans()

            Try

                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualiza, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "ALT SalarioFaixa-cdEstruturaSalarial:" & mskcdEstrutura.Text)
                eSocial_LogParametrosCalculo_Grava("Faixa Salarial", "EXC SalarioFaixa-cdEstruturaSalarial:" & mskcdEstrutura.Text)

                DeletaFiltroResultadoCod(0, 0, 11)

                supCommitTrans()

            Catch objError As Exception
                supRollback()
                Throw
            End Try

            ' The form is cleared only after a successful commit.
            supLimpaForm(Form)

        Catch objError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub MontaContainerDepoisSalvar()
        Dim I As Short

        ' The container is emptied first, so repeated calls never accumulate rows.
        glfContainerDepoisSalvar.DeleteAll()

        For I = 1 To VB6ArrayMethods.UBound6(glfArrayFaixa, 1)

            ' Bands whose reference value is blank or "0,0000" (comma decimal) are skipped, while
            ' "1,5000" is kept.
            If glfArrayFaixa(I).campo4 <> "" AndAlso glfArrayFaixa(I).campo4 <> "0,0000" Then

                glfContainerDepoisSalvar.Insert()
                glfContainerDepoisSalvar.Fields("Faixa").AsString = glfArrayFaixa(I).campo1
                glfContainerDepoisSalvar.Fields("VlrRef").AsString = glfArrayFaixa(I).campo4
                glfContainerDepoisSalvar.Fields("cdEstruturaSalarial").AsInteger = mskcdEstrutura.Text
                glfContainerDepoisSalvar.Fields("cdGrupoFaixaSalarial").AsInteger = glfArrayFaixa(I).campo9
                glfContainerDepoisSalvar.Fields("nrSequenciaFaixa").AsInteger = glfArrayFaixa(I).campo10

            End If

        Next I


    End Sub
End Class
