' Deletes or writes one PASEP row of the RelLRFDespesaPessoal table, and only when
' funIsPrefeituraRioJaneiro returns True. Both routines build a clsContainerDB with the same seven
' key columns and the same fixed key values, so they address the same record. If Executar fails,
' each one calls sugRollback and closes snpRelTabela.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmRelLRF560DespesaPessoal
    Inherits SUControls.SUForm

    Private Sub subExcluirPASEP()

        ' The delete runs if either PASEP field has text, so filling only the amount to liquidate
        ' still removes the row.
        If funIsPrefeituraRioJaneiro() AndAlso (txtValorPASEP.Text <> "" Or txtValorLiquidarPASEP.Text <> "") Then
            Dim voContainerDB As clsContainerDB

            voContainerDB = New clsContainerDB
            Call voContainerDB.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.Financeira, TipoParametro.Padrao)
            voContainerDB.Servico = enumContainerDBServico.enuDelete

            voContainerDB.CamposChave = "idPoder,cdEntidade,idTipo,cdConta,dtMes,dtAno,idNaturezaDespesa"

            voContainerDB.Data.FieldByName("idPoder").Value = locIdPoder
            ' Val gives 0 for empty text and stops at the first non-numeric character, so "12a"
            ' becomes 12.
            voContainerDB.Data.FieldByName("cdEntidade").Value = Val(mskcdEntidade.Text)

            ' These fixed key values (idTipo 1, cdConta 14, idNaturezaDespesa 0) must match
            ' subGravarPASEP, or the delete misses the written row.
            voContainerDB.Data.FieldByName("idTipo").Value = 1
            voContainerDB.Data.FieldByName("cdConta").Value = 14
            voContainerDB.Data.FieldByName("dtMes").Value = Val(mskdtMes.Text)
            voContainerDB.Data.FieldByName("dtAno").Value = Val(mskdtAno.Text)

            voContainerDB.Data.FieldByName("idNaturezaDespesa").Value = 0

            If Not voContainerDB.Executar() Then
                Call sugRollback()

                snpRelTabela.Close()
            End If
        End If

    End Sub

    Private Sub subGravarPASEP()

        ' A write needs txtValorPASEP; an amount to liquidate entered alone writes nothing.
        If funIsPrefeituraRioJaneiro() AndAlso txtValorPASEP.Text <> "" Then
            Dim voContainerDB As clsContainerDB

            voContainerDB = New clsContainerDB
            Call voContainerDB.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.Financeira, TipoParametro.Padrao)
            voContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

            voContainerDB.CamposChave = "idPoder,cdEntidade,idTipo,cdConta,dtMes,dtAno,idNaturezaDespesa"

            voContainerDB.Data.FieldByName("idPoder").Value = locIdPoder
            voContainerDB.Data.FieldByName("cdEntidade").Value = Val(mskcdEntidade.Text)

            voContainerDB.Data.FieldByName("idTipo").Value = 1
            voContainerDB.Data.FieldByName("cdConta").Value = 14
            voContainerDB.Data.FieldByName("dtMes").Value = Val(mskdtMes.Text)
            voContainerDB.Data.FieldByName("dtAno").Value = Val(mskdtAno.Text)

            voContainerDB.Data.FieldByName("idNaturezaDespesa").Value = 0

            voContainerDB.Data.FieldByName("cdNivel").Value = 0

            ' A "-" sign label negates the amount, so "150" is stored as -150. Otherwise the text
            ' is assigned as it stands.
            If lblSinalPASEP.Caption = "-" Then
                voContainerDB.Data.FieldByName("vlMes").Value = CDbl(txtValorPASEP.Text) * (-1)
            Else
                voContainerDB.Data.FieldByName("vlMes").Value = txtValorPASEP.Text
            End If

            ' An empty amount to liquidate stores vlEmpenhado as 0.
            If txtValorLiquidarPASEP.Text <> "" Then
                voContainerDB.Data.FieldByName("vlEmpenhado").Value = txtValorLiquidarPASEP.Text
            Else
                voContainerDB.Data.FieldByName("vlEmpenhado").Value = 0
            End If

            If Not voContainerDB.Executar() Then
                Call sugRollback()

                snpRelTabela.Close()
            End If

            voContainerDB = Nothing

        End If

    End Sub


End Class
