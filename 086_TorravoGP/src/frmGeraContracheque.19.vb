' Loads the field layout of the payslip report whose code is typed in mskCdRelatorio, and prepares
' the message choices offered to the user. One query joins the report's layout rows with the
' database field catalogue. Each row is copied into TabPosicaoCampo in line and column order.
' While copying, the code sets several form-level flags, the repetition count and the indicator
' list from specific field codes. Those flags then decide which message types are listed in
' lstPrioridade.
Option Explicit On

Imports SulLibrary.modSULIB
Imports SulLibrary.modSUSQL
Imports VBLibrary
Imports GP.DAO
Imports GP.Comum
Imports GP.Comum.modComum

Partial Public Class frmGeraContracheque
    Inherits frmBase

#Region "Declarações Locais"

    '=========================================================================
    '=                     Declarações Locais                                =
    '=========================================================================

#End Region

    ''' <summary>
    ''' Returns False when the query fails or the report has no type-1 fields, and True otherwise.
    ''' On True, TabPosicaoCampo, LocUsaEndereco, locNumRepeticoes, locInMensagem,
    ''' locInMensagemEspecifica, LocIndicadores and lstPrioridade hold the loaded layout. Only
    ''' LocUsaEndereco and TabPosicaoCampo are reset here, so the other flags and lists keep any
    ''' values set before the call.
    ''' </summary>
    Private Function funLeCamposDefImpContraCheque(ByVal parMostraMsg As Boolean) As Boolean

        '===============================================================================================================
        '= Objetivo: Localizar Retornar os Campos Definidos Para Montagem do Relatorio Generico                        =
        '===============================================================================================================
        funLeCamposDefImpContraCheque = True

        ' The LEFT JOIN keeps layout rows that have no matching CampoBaseDados entry. For those
        ' rows the catalogue columns come back null, which is why the copy below gives defaults to
        ' tpCampo, cdChaveEstrangeira, dsCamposSql and dsArgumento.
        glbSQL = "SELECT ContrachequeRelatorioCampo.*, "
        glbSQL = glbSQL & "CampoBaseDados.nmCampo, CampoBaseDados.tpCampo, "
        glbSQL = glbSQL & "CampoBaseDados.cdChaveEstrangeira, "
        glbSQL = glbSQL & "CampoBaseDados.dsCamposSql, "
        glbSQL = glbSQL & "CampoBaseDados.dsArgumento "
        glbSQL = glbSQL & "FROM ContrachequeRelatorioCampo LEFT JOIN CampoBaseDados "
        glbSQL = glbSQL & "ON ContrachequeRelatorioCampo.nrCampoBoletim = "
        glbSQL = glbSQL & "CampoBaseDados.cdCampo"
        ' Val reads only the leading digits of the mask text, so "12abc" gives 12 and text with no
        ' leading digits gives 0.
        glbSQL = glbSQL & " where ContrachequeRelatorioCampo.cdRelatorio = " & Val(mskCdRelatorio.Text)
        glbSQL = glbSQL & " and ContrachequeRelatorioCampo.cdTipoRegistro = 1"
        ' This ordering puts the fields into TabPosicaoCampo line by line and, within a line,
        ' column by column.
        glbSQL = glbSQL & " ORDER BY ContrachequeRelatorioCampo.nrLinha, ContrachequeRelatorioCampo.nrColuna"

        ' Slot 0 is left empty: each row grows the array by one before filling the new last slot,
        ' so the first row lands at index 1.
        ReDim TabPosicaoCampo(0)
        LocUsaEndereco = 0
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpPosicaoCampo) Then
            funLeCamposDefImpContraCheque = False
        Else

            ' An empty result closes the recordset and returns False. The message and the jump
            ' back to the report code field in tab 0 happen only when parMostraMsg is True.
            If snpPosicaoCampo.EOF Then
                funLeCamposDefImpContraCheque = False
                snpPosicaoCampo.Close()
                If parMostraMsg Then
                    supSMsgBox("Relatório não possui campos definidos para impressão.", vbExclamation)
                    supVoltaCampoComSSTab(picTabs, mskCdRelatorio, 0)
                    Exit Function
                End If
                Exit Function
            End If

            Do While Not snpPosicaoCampo.EOF

                ' Any field code from 112 to 116 switches LocUsaEndereco on for the whole report.
                Select Case snpPosicaoCampo("nrCampoBoletim").Value
                    Case 112, 113, 114, 115, 116

                        LocUsaEndereco = True

                End Select

                ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)

                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value

                ' Codes of 9000 and above take an empty identification instead of the catalogue
                ' field name.
                If snpPosicaoCampo("nrCampoBoletim").Value < 9000 Then
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsIdentificacaoCampo = snpPosicaoCampo("nmCampo").Value
                Else
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsIdentificacaoCampo = ""
                End If

                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nmTabela = If(IsNull(snpPosicaoCampo("nmTabela").Value), "", snpPosicaoCampo("nmTabela").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value
                ' A field with no catalogue type defaults to "A". Numeric columns default to 0 and
                ' text columns to an empty string.
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).tpCampo = If(IsNull(snpPosicaoCampo("tpCampo").Value), "A", snpPosicaoCampo("tpCampo").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrChaveEstrangeira = If(IsNull(snpPosicaoCampo("cdChaveEstrangeira").Value), 0, snpPosicaoCampo("cdChaveEstrangeira").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsCamposSql = If(IsNull(snpPosicaoCampo("dsCamposSql").Value), "", snpPosicaoCampo("dsCamposSql").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsArgumento = If(IsNull(snpPosicaoCampo("dsArgumento").Value), "", snpPosicaoCampo("dsArgumento").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrRepeticoes = If(IsNull(snpPosicaoCampo("nrRepeticoes").Value), 0, snpPosicaoCampo("nrRepeticoes").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdVerbaEspecifica = If(IsNull(snpPosicaoCampo("cdVerba").Value), 0, snpPosicaoCampo("cdVerba").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsCaracterInutil = If(IsNull(snpPosicaoCampo("dsCaracterInutilizacao").Value), "", snpPosicaoCampo("dsCaracterInutilizacao").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).idUltimoCcheque = If(IsNull(snpPosicaoCampo("idImpressao").Value), "", snpPosicaoCampo("idImpressao").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoVerba = If(IsNull(snpPosicaoCampo("cdTipoVerba").Value), 0, snpPosicaoCampo("cdTipoVerba").Value)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsNiveisFaixaSalarial = If(IsNull(snpPosicaoCampo("dsNiveisFaixaSalarial").Value), "", snpPosicaoCampo("dsNiveisFaixaSalarial").Value)

                ' Only the first nonzero nrRepeticoes met in line/column order is kept; later
                ' values are ignored while locNumRepeticoes is nonzero.
                If locNumRepeticoes = 0 _
                      AndAlso TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrRepeticoes <> 0 Then

                    locNumRepeticoes = TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrRepeticoes

                End If

                ' Field codes 259 or 260 mark the layout as carrying a specific message, and codes
                ' 217 to 220 mark a general one.
                If snpPosicaoCampo("nrCampoBoletim").Value = 259 Or snpPosicaoCampo("nrCampoBoletim").Value = 260 Then
                    locInMensagemEspecifica = True
                End If

                If snpPosicaoCampo("nrCampoBoletim").Value = 217 Or snpPosicaoCampo("nrCampoBoletim").Value = 218 Or
                  snpPosicaoCampo("nrCampoBoletim").Value = 219 Or snpPosicaoCampo("nrCampoBoletim").Value = 220 Then
                    locInMensagem = True
                End If

                ' Field code 1014 with a verba code adds that code to LocIndicadores unless it is
                ' already there, so each indicator appears once. glbParametro is used as the
                ' "already present" flag. The scan starts at index 1, so slot 0 is never compared.
                If snpPosicaoCampo("nrCampoBoletim").Value = 1014 And Not IsNull(snpPosicaoCampo("cdVerba").Value) Then
                    '-----------------------------------------------------------------------------------------------------------
                    '- Verifica Se o Indicador Ja Foi Colocado no Array                                                       -
                    '-----------------------------------------------------------------------------------------------------------
                    glbParametro = False
                    For locContador = 1 To VB6ArrayMethods.UBound6(LocIndicadores, 1)
                        If snpPosicaoCampo("cdVerba").Value = Val(LocIndicadores(locContador)) Then
                            glbParametro = True
                        End If
                    Next
                    If Not glbParametro Then
                        ReDim Preserve LocIndicadores(VB6ArrayMethods.UBound6(LocIndicadores, 1) + 1)
                        LocIndicadores(VB6ArrayMethods.UBound6(LocIndicadores, 1)) = snpPosicaoCampo("cdVerba").Value
                    End If
                End If
                snpPosicaoCampo.MoveNext()
            Loop
            lstMensagem.Item(0).Clear()
            lstPrioridade.Item(0).Clear()
            ' -1 is the numeric value of True. With both flags set the choices are Geral and
            ' Aniversário. With only the specific flag the choice is Específica. With only the
            ' general flag all three are listed. With neither, the list stays empty here.
            If locInMensagem = -1 And locInMensagemEspecifica = -1 Then
                lstMensagem.Item(0).AddItem("Geral")
                lstMensagem.Item(0).AddItem("Aniversário")
            Else
                If locInMensagemEspecifica = -1 Then
                    lstMensagem.Item(0).AddItem("Específica")
                Else
                    If locInMensagem = -1 Then
                        lstMensagem.Item(0).AddItem("Geral")
                        lstMensagem.Item(0).AddItem("Aniversário")
                        lstMensagem.Item(0).AddItem("Específica")
                    End If
                End If
            End If
            snpPosicaoCampo.Close()

            ' If no flag produced a choice, Específica is offered alone.
            If lstMensagem.Item(0).ListCount = 0 Then
                lstMensagem.Item(0).AddItem("Específica")
            End If

            ' Each item is selected in turn so that .Text returns it, and it is copied in order
            ' into lstPrioridade. lstMensagem is then cleared, leaving the choices only in
            ' lstPrioridade.
            For x = 0 To lstMensagem.Item(0).ListCount - 1
                lstMensagem.Item(0).ListIndex = x
                lstPrioridade.Item(0).AddItem(lstMensagem.Item(0).Text)
            Next
            lstMensagem.Item(0).Clear()

        End If

    End Function


End Class
