' Prints the heading line for one expense level of the report, using the current record of
' snpRelatorio. The level code picks the label text. For SUS resources, the transfer type is
' appended to the label and also returned through parIdTipoSaudeSUS. The label goes back to the
' caller through parDsNivel and is written out via the form-level locLinha buffer.
Imports GARMETIX.Financeira.Dominio.Entidades
Imports Stimulsoft.Report
Imports SULibrary.modSUMDITypes
Imports SUControls
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

#Region "DESPESAS NA MANUTENCAO E DESENVOLVIMENTO DO ENSINO"
    '-----------------------------------------------------------------------------------
    ' SUB-ROTINA PARA IMPRESSAO DO TITULO QUADRO ANEXO
    '-----------------------------------------------------------------------------------
    Private Sub subNivelGastoEducacao(ByRef parDsNivel As String, ByRef parIdTipoSaudeSUS As Int16)
        ' Nothing is printed, and both ByRef values keep the caller's contents, unless the record
        ' has a nonzero level and type 2 and the movement year is 2010 or later. Or evaluates all
        ' three tests.
        If snpRelatorio("idNivel").Value = 0 Or snpRelatorio("idTipo").Value <> 2 Or Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) < 2010 Then
            Exit Sub
        End If
        ' A level outside 1 to 6 leaves parDsNivel exactly as passed in, and that text is still
        ' printed below.
        Select Case snpRelatorio("idNivel").Value
            Case 1
                parDsNivel = ("Despesa Vinculada às Receitas Resultantes de Impostos e Transferências (15%)")
            Case 2
                parDsNivel = ("Recursos do Sistema Único de Saúde - SUS")
                If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2010 And snpRelatorio("idNivel").Value = 2 Then ' dentro do nivel de Saude
                    ' A type outside 1 to 4 leaves the bare SUS label, but that type value is
                    ' still returned to the caller.
                    Select Case snpRelatorio("idTipoSaudeSUS").Value
                        Case 1
                            parDsNivel = parDsNivel & (" - Transferências da União")
                        Case 2
                            parDsNivel = parDsNivel & (" - Transferências dos Estados")
                        Case 3
                            parDsNivel = parDsNivel & (" - Transferências de Outros Municípios")
                        Case 4
                            parDsNivel = parDsNivel & (" - Demais Transferências")
                    End Select
                    parIdTipoSaudeSUS = snpRelatorio("idTipoSaudeSUS").Value
                End If
            Case 3
                parDsNivel = ("Recursos de Operações de Crédito")
            Case 4
                parDsNivel = ("Outros Recursos")
            Case 5
                parDsNivel = ("Despesas que Não Atendam ao Princípio de Acesso Universal")
            Case 6
                parDsNivel = ("Outras Ações e Serviços Não Computados")
        End Select
        ' The line is composed into locLinha first, so this call must come before the print call
        ' that outputs it.
        SULibrary.modSUPRINT.supMontaLinha(locLinha, parDsNivel, 78, "E", 38)
        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
    End Sub
#End Region

End Class
