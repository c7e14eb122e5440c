' Partial controller class for the beneficiary screen and report, keeping the report's running
' state in module-level fields and recordsets. The report side accumulates quantity and value per
' job or employment link, and totals per organisation level in locTabNiveis. When the job or level
' changes, those totals are rolled up and printed through the shared glbColunas column buffer and
' supMontaImprimeLinhaDetalhe. GeraHistoricoBeneficiario keeps the pension history table with one
' open row per beneficiary by closing the previous row and inserting one that starts at glbDtRef.
' The Leave handlers validate their field when it loses focus, and pass any error to supTrataErro.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrBeneficiario
    Inherits SUControlador

    Dim SnpPosicaoLograd As DAORecordset
    Dim snpEmpresa As DAORecordset
    Dim SnpRelatorio As DAORecordset
    Dim snpFuncionario As DAORecordset
    Dim SnpEnderecoPessoa As DAORecordset
    Dim snpBeneficiario As DAORecordset
    Dim LocNrSegmento As Short
    Dim LocCdPaisLogradouro As Short
    Dim LocCdUFLogradouro As Short
    Dim loccdPaisAnt As Short
    Dim loccdUFAnt As Short
    Dim loccdCidadeAnt As Double
    Dim LocVlVerba As Double
    Dim locLen As Short
    '08/12/03 VARIAVEIS PARA CRIACAO DE CONTA ANALITICA
    Dim snpControleQuebra As DAORecordset
    Dim locNrNiveisMascara As Short
    Dim LoccdOrganograma As Short
    'Para verificar o tamanho da Mascara Temporaria (COM OS SEPARADORES)
    Dim LocTamanhoMascara As Short
    Dim locImprimeTotal As Short
    Dim locImprimeCabecalho As Short
    Dim locNivelCabecalho As Short
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest level currently open in locTabNiveis.
    ''' </summary>
    Dim locIndNivel As Short
    Dim locIndAux As Short
    Dim LocControle As Object   'Utilizada no cadastrar
    Dim locPrimeiraVez As Object 'Utilizada no cadastrar
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Quantity and value accumulated for the current job or link. Analisar_Quebra_De_CargoVinculo
    ''' prints them and resets them to zero when the code changes.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    Dim locqtdTotalCargo As Double
    Dim LocTMVlVerba As Double
    Dim LocTMqtVerba As Double
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Code of the job or link whose totals are being accumulated. Analisar_Quebra_De_CargoVinculo
    ''' compares each code it reads against this one.
    ''' </summary>
    Dim loccdCargoVinculoAnterior As Short
    Dim LocTpPensao As Short
    Dim LocModalidade As Short
    Dim locsaltapagina As Short
    Dim LocTtVerba As Double
    Dim LocRegLidos As Double
    Dim locTpCalculo As Short
    Dim LocSQCalculo As Short
    Dim glfBeneficiarioDirf_31122499 As Boolean
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    Public WithEvents cboinPagamento As ISUComboBox
    Public WithEvents chkordemmodalidade As ISUCheckBox
    Public WithEvents cboPagamentoLiquido As ISUComboBox
    Public WithEvents cboTpCalculo As ISUComboBox
    Public WithEvents cbosqcalculo As ISUComboBox
    Public WithEvents CboTpSexo As ISUComboBox
    Public WithEvents chkSomenteValores As ISUCheckBox
    Public WithEvents mskcdCep As ISUMask
    ''' <summary>
    ''' Detects a change of job or link code. When there is something to print, it emits a total
    ''' line, and it clears the accumulators so the next group starts at zero.
    ''' </summary>
    Private Sub Analisar_Quebra_De_CargoVinculo(ByVal CargoLido As Short)
        If loccdCargoVinculoAnterior <> CargoLido Then
            ' A group whose quantity and value are both zero prints nothing, and the stored
            ' previous code is left as it is.
            If locVlrTotalCargo > 0 Or locqtdTotalCargo > 0 Then
                locQuebrouCargo = True
                Dim LocComplemento As String
                LocComplemento = ""
                supImprimeLinha(LocComplemento, "")
                ' The job option is checked first, so when both break options are set the label
                ' reads "Total do Cargo".
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                    LocComplemento = "                   Total do Cargo "
                    supImprimeLinha(LocComplemento, "<CR>")
                ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo <> 0 Then
                    LocComplemento = "                   Total do Vínculo "
                    supImprimeLinha(LocComplemento, "<CR>")
                End If
                'montar rotina de imprimir.
                glbColunas(11).dsTexto = VB6Methods.Format6(locqtdTotalCargo, "###,##0", 0, 0)
                glbColunas(15).dsTexto = VB6Methods.Format6(locVlrTotalCargo, "#,###,##0.00", 0, 0)
                supMontaImprimeLinhaDetalhe()
                loccdCargoVinculoAnterior = CargoLido
                If dadosSelecaoFuncionario.inCargoSaltaPagina <> 0 Then
                    'saltar página.
                    LocComplemento = VB6VariantMethods.Chr6(CShort(12))
                    supImprimeLinha(LocComplemento, "")
                End If
            End If
            ' These reset on every code change, even when nothing was printed.
            locVlrTotalCargo = 0
            locqtdTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Handles a change of organisation level against the level being read. Going deeper opens a
    ''' new entry. The same level with a different cdLotacao closes the current entry. A shallower
    ''' level closes every entry from the deepest open one up to the level read. Closing an entry
    ''' adds its ValAtu, valor1, valor2 and reglidos into its parent before the totals are printed.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim I As Short
        ' The stored level number is shallower than the one read, so the next index is opened,
        ' with no totals printed.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' The level is the same but the lotação differs. This path reads index locIndNivel-1,
            ' so it relies on locIndNivel being at least 1.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' somar tudo
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                ' ate aqui
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
            End If
        Else
            ' Example: with locIndNivel=3 and NivelLido=1, entries 3, 2 and 1 are added into 2, 1
            ' and 0 and printed. Entries 3 and 2 are reset with True, entry 1 is reset with False,
            ' and the loop exits with I=0.
            For I = locIndNivel To NivelLido Step -1
                ' Entry 0 has no parent, so its totals are printed but not added anywhere.
                If I > 0 Then
                    locTabNiveis(I - 1).ValAtu = locTabNiveis(I - 1).ValAtu + locTabNiveis(I).ValAtu
                    locTabNiveis(I - 1).valor1 = locTabNiveis(I - 1).valor1 + locTabNiveis(I).valor1
                    locTabNiveis(I - 1).valor2 = locTabNiveis(I - 1).valor2 + locTabNiveis(I).valor2
                    locTabNiveis(I - 1).reglidos = locTabNiveis(I - 1).reglidos + locTabNiveis(I).reglidos

                End If
                Imprimir_Totais_Por_Nivel(I)

                If I > NivelLido Then
                    Inicializar_Array_De_Niveis(I, True)
                Else
                    Inicializar_Array_De_Niveis(I, False)
                End If

            Next I
            locIndNivel = If(I >= 0, I + 1, 0)
        End If

    End Sub
    ''' <summary>
    ''' Adds column cdTipoContaDOCOP to Beneficiario when AuditaBaseDados reports it missing. Each
    ''' failing statement writes the SQL and the error to locFile and sets glbRelatorioCancelado.
    ''' </summary>
    Private Sub AtualizaTabelaBeneficiarioLIXO()
        '*
        '* Purpose:  Esta rotina eh responsável por manter as tabelas integras.
        '*           As  verificações  de  novos campos nas tabeles são
        '*           efetuadas utilizando-se a funçăo AuditaBaseDados.
        '*           Os novos campos devem ser inseridos na tabela com valor
        '*           0 p/ campos numéricos e BRANCO para campos texto.
        '*

        Dim sSQLAux As String

        'Inserindo os campos de alterăços
        sSQLAux = ""
        If Not AuditaBaseDados("GP", "Beneficiario", "cdTipoContaDOCOP", " ", 0) Then
            sSQLAux = "ALTER TABLE Beneficiario ADD COLUMN cdTipoContaDOCOP INTEGER"
            If Not supCreateRecordset(sSQLAux, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, sSQLAux)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True
            End If
            ' Runs even when the ALTER failed, so rows that predate the column get 0 instead of
            ' Null.
            sSQLAux = "UPDATE Beneficiario SET cdTipoContaDOCOP = 0 WHERE cdTipoContaDOCOP is Null"
            If Not supCreateRecordset(sSQLAux, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, sSQLAux)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the group heading. A nonzero LocTpPensao adds the pension text in column 5, and any
    ''' LocModalidade other than 99 adds the modality text in column 1. Each heading calls the
    ''' detail-line routine twice.
    ''' </summary>
    Private Sub Cabecalho()
        'Cabeçalho
        If LocTpPensao <> 0 Then
            ' Pensão Alimentícia
            glbColunas(5).dsTexto = LocdsPensao
            supMontaImprimeLinhaDetalhe()
            supMontaImprimeLinhaDetalhe()
        End If
        If LocModalidade <> 99 Then
            'Modalidade de pagamento
            glbColunas(1).dsTexto = LocdsModalidade
            supMontaImprimeLinhaDetalhe()
            supMontaImprimeLinhaDetalhe()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only after every statement succeeds. Any failure jumps to the exit label,
    ''' leaving False. The beneficiary is keyed by the selected employee's Matricula and Contrato
    ''' plus parCdBeneficiario, each passed through Val, so text that is not numeric becomes 0.
    ''' </summary>
    Private Function GeraHistoricoBeneficiario(ByVal parCdBeneficiario As Object, ByVal parcdVerba As Object, ByVal parcdVerbaFerias As Object, ByVal parVerba13Slr As Short, ByVal parnmBeneficiario As String) As Boolean
        '** Esta função deverá gerar o histórico do beneficiário, quando este é
        '** inserido, modificado ou excluído.
        '**
        '** PARÂMETROS DE ENTRADA:
        '** ----------------------
        '** parCdBeneficiario = Código do beneficiario.
        '** parcdVerba        = Código da verba de pensăo.
        '** parcdVerbaFerias  = Código da verba de pensăo de ferias.
        '** parVerba13Slr     = Código da verba do 13Slr.

        Dim sSQL As String

        GeraHistoricoBeneficiario = False

        'Atualiza o registro antigo cujo DtFim EQ NULL
        sSQL = "UPDATE HISTORICOBENEFICIARIOPENSAO SET " & " dtFim = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & " WHERE " & "CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " AND SqContrato = " & Val(SelecaoFuncionario.Contrato) & " AND CdBeneficiario = " & Val(parCdBeneficiario) & " AND dtFim IS NULL"
        ' The preceding UPDATE closes the open row (dtFim Null) on the day before glbDtRef. For
        ' example, a reference date on the 1st of a month closes it on the last day of the
        ' previous month. Dates are written mm/dd/yyyy inside # delimiters.
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo GeraHistoricoPensaoExit
        End If
        'Editar o beneficiário

        '** 13/04/2000
        sSQL = "Select * from HISTORICOBENEFICIARIOPENSAO " & " Where CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " and SqContrato = " & Val(SelecaoFuncionario.Contrato) & " and cdBeneficiario = " & Val(parCdBeneficiario) & " and dtInicio = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' Looks for a row that already starts exactly on glbDtRef. This query's result is what
        ' glbSnapShot.EOF tests next.
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            GoTo GeraHistoricoPensaoExit
        End If
        'verifica se năo há cancelamentos sem alguma alterçăo de modalidadede ou % no mesmo per.
        If glbSnapShot.EOF Then
            ' Inserts only when no row starts on glbDtRef, so repeated calls in the same period
            ' add no duplicate. The name is double-quoted with its quotes doubled by
            ' supDuplicaAspas, and the verba codes are concatenated as given.
            sSQL = "INSERT INTO HISTORICOBENEFICIARIOPENSAO (" & "CdMatricula, " & "sqContrato, " & "CdBeneficiario, " & "NmBeneficiario, " & "dtInicio, " & "dtFim, " & "cdverba, " & "cdVerbaFerias, " & "cdVerba13Slr " & ") " & " VALUES (" & Val(SelecaoFuncionario.Matricula) & ", " & Val(SelecaoFuncionario.Contrato) & ", " & Val(parCdBeneficiario) & ", " & Chr(34) & supDuplicaAspas(parnmBeneficiario) & Chr(34) & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & ", NULL" & ", " & parcdVerba & ", " & parcdVerbaFerias & ", " & CStr(parVerba13Slr) & ")"

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo GeraHistoricoPensaoExit
            End If

        End If
        GeraHistoricoBeneficiario = True

' Shared exit for success and failure, and the only place control leaves the function.
GeraHistoricoPensaoExit:
    End Function
    Public Sub cboinPagamento_Leave()
        Try
            ' Choosing a payment option clears and locks the modality-order checkbox. Leaving the
            ' combo empty re-checks it and unlocks it.
            If cboinPagamento.ListIndex <> -1 Then
                chkordemmodalidade.Value = 0
                chkordemmodalidade.Enabled = False
            Else
                chkordemmodalidade.Value = 1
                chkordemmodalidade.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboPagamentoLiquido_Leave()
        Try
            ' The field is marked as filled only when validation passes.
            If supValidaCampo(cboPagamentoLiquido) Then
                supCampoPreenchido(cboPagamentoLiquido)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboTpCalculo_Leave()
        Try
            ' Resolves the calculation type from the combo text into locTpCalculo. The sequence
            ' combo is then loaded for that type.
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            ' The date passed is the first day of the month of dtDe. Its formatted month and year
            ' are prefixed with "01/", and the result is formatted month/day/year.
            cboSqCalculoCarregarTabela(cbosqcalculo, locTpCalculo, VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub CboTpSexo_Leave()
        Try
            If supValidaCampo(CboTpSexo) Then
                supCampoPreenchido(CboTpSexo)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkordemmodalidade_Leave()
        Try
            ' The result of validation is not used here. Only the validation itself and its error
            ' handling run.
            supValidaCampo(chkordemmodalidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkSomenteValores_Leave()
        Try
            supValidaCampo(chkSomenteValores)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskcdCep_Leave()
        Try
            supValidaCampo(mskcdCep)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
