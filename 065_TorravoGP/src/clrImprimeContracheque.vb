' Part of a SUControlador-based class whose shown code does two jobs: it adds the inInverteVerso
' column to ContraChequeRelatorio, and it builds the message text for one message field of the
' current employee. FrenteVersoChecaMensagem depends on shared state that the class must set
' before the call: locMatricula and locSqcontrato, the current snpSelecao row, LocDtInicio,
' locTpCalculo and the field record in regPosicaoCampo. It reads up to four candidate texts from
' the Texto, SenhaContraCheque and FuncionarioMensagem tables. It then orders them by the items of
' lstPrioridade and writes them, cut to the field width, into four message line fields.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUCTB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modMDIForm
Imports VBLibrary.modDatabase
Imports Torravo.GP.modGPLIB
Imports GP.AcessoDados
Imports GP.Dominio
Imports GP.Global
Imports GARMETIX.eSocial.Model.eFila.Sistema
Imports GARMETIX.eSocial.eSocialFila

Partial Public Class clrImprimeContracheque
    Inherits SUControlador

    '------------------------------------------------------------------------------
    'Rotina.........: clrImprimeContraCheque (Impressão do ContraCheque)
    '------------------------------------------------------------------------------
    Private locCodigoRelatorio As Integer
    Private locTabelaWork As Object
    ''' <summary>
    ''' Matched against FuncionarioMensagem.cdTipoCalculo. A stored 0 matches every value, so an
    ''' employee message saved with 0 applies to any calculation type.
    ''' </summary>
    Private locTpCalculo As Short
    Private locXOcorrencia As Short
    Private locXlinha As Short
    Private locLinhaNova As Short
    Private locSalvaLinha As Short
    Private locLinhaCcheque As Short
    Private loccdVerba As Short
    Private locTemRepeticao As Short
    Private locProximaVerba As Short
    Private locProximaMatricula As Integer
    Private locProximasqContrato As Short
    Private locPPVerba As Short
    Private locPPDVerba As Short
    Private locPPValor As Short
    Private locPPQuantidade As Short
    Private locPPCategoria As Short
    Private locPPRetificacao As Short
    Private locPDVerba As Short
    Private locPDDVerba As Short
    Private locPDValor As Short
    Private locPDQuantidade As Short
    Private locPDCategoria As Short
    Private locPDRetificacao As Short
    Private locPVVerba As Short
    Private locPVDVerba As Short
    Private locPVValor As Short
    Private locPVQuantidade As Short
    Private locPVCategoria As Short
    Private locPVRetificacao As Short
    Private LocNrControle As Double
    Private LocCdSituacaoFun As Short
    Private LocCdEvento As Short
    Private LocCdOcorrencia As Short
    Private LocVlComplemento As Double
    Private locPXVerba As Short
    Private locPXDVerba As Short
    Private locPXValor As Short
    Private locPXQuantidade As Short
    Private locPXCategoria As Short
    Private locPXRetificacao As Short
    Private locEstouraCcheque As Short
    Private locEstouraProventos As Short
    Private locEstouraDescontos As Short
    Private locUltimoCcheque As Short
    Private locCalculo As Short
    Private locTamanho As Short
    Private locI As Short
    Private locParametrosInvalidos As Short
    Private loccdMatriculaInicial As Integer
    Private loccdMatriculaFinal As Integer
    Private locSequencia As Short
    ''' <summary>
    ''' Together with locSqcontrato, this is the key for the SenhaContraCheque and
    ''' FuncionarioMensagem lookups, so it must hold the current employee before
    ''' FrenteVersoChecaMensagem runs.
    ''' </summary>
    Private locMatricula As Integer
    Private locSqcontrato As Short
    Private LocNrViasImpressas As Short
    Private TabSelecao() As glbAlteracaoProgramada
    Private TabPosicaoCampoFrente() As typPosicaoCampoFrenteVerso
    Private TabPosicaoCampoFrenteAux() As typPosicaoCampoFrenteVerso
    Private TabPosicaoCampoVerso() As typPosicaoCampoFrenteVerso
    Private TabPosicaoCampoVersoAux() As typPosicaoCampoFrenteVerso
    ''' <summary>
    ''' FrenteVersoChecaMensagem reads nrCampoBoletim from this record to choose the message rule
    ''' and vlTamanhoCampo as the chunk width. It must describe the field being printed.
    ''' </summary>
    Private regPosicaoCampo As typPosicaoCampoFrenteVerso
    Private TabProvento() As typverbas
    Private TabDesconto() As typverbas
    Private TabVantagem() As typverbas
    Private TabProvvant() As typverbas
    Private snpCampoBoletim As DAORecordset
    Private snpPosicaoCampo As DAORecordset
    Private snpSelecao As DAORecordset
    ''' <summary>
    ''' FrenteVersoChecaMensagem reads DtNascimento from this recordset, so the recordset must be on
    ''' the current employee's row.
    ''' </summary>
    Private snpEmpresa As DAORecordset
    Private snpEnderecoFilial As DAORecordset
    Private snpLogradouroFilial As DAORecordset
    Private snpVerbasEspec As DAORecordset
    Private x As Short
    Private Y As Short


    Const CN_CRESCENTE = "Crescente"
    Const CN_DECRESCENTE = "Decrescente"

    'Definicao do Layout
    Dim locLinha(,) As String

    'Variaveis de parametrização
    Private locnrLinha As Short 'Definição do No de Linhas que o Layout vai ter
    Private locInicioCampo As Short
    Private locInicioImpressao As Short
    Private locNrLinhaCcheque As Short  'N.Linhas do contra c.
    Private locnrColunaCcheque As Short  'N.Colunas por contra cheque
    Private locnrOcorrenciaCcheque As Short  'N.Colunas por contra cheque
    Private locInverteVerso As Short 'Indica se o verso é invertido em relação à frente
    Private locnrCCVertical As Short 'Indica se o ContraCheque corre na vertical
    Private locnrLinhaEntreCcheque As Short  'Entre Verso de dois funcionarios
    Private locnrLinhaEntreCchequeVerso As Short 'Entre verso de dois funcionarios
    Private locnrColunaEntreCcheque As Short 'Colunas Entre dois contras(Quando colunado)
    Private LocNrVias As Short
    ''' <summary>
    ''' A nonzero value is the cdTexto key of a Texto row in the company database. Zero turns the
    ''' general text off.
    ''' </summary>
    Private locnrMensagemGeral As Short  '(Texto que sai impresso em todos)
    ''' <summary>
    ''' A nonzero value is the cdTexto key of a Texto row in the main database. That text is used
    ''' only in the employee's birth month.
    ''' </summary>
    Private locnrMensagemAniversario As Short '(Frase que muda todo mês e pode relar com aniversario)
    ''' <summary>
    ''' A nonzero value makes FrenteVersoChecaMensagem build a logon and password line from
    ''' SenhaContraCheque.
    ''' </summary>
    Private locMensagemCCWeb As Short
    Private LocTamanhoMascara As Short
    Private locTipoImpressao As Short
    'Variaveis auxiliares de contador
    Private locnrLinhaInicioFrente As Short
    Private locnrLinhaInicioVerso As Short
    Private LocArredAtual As Double
    'Acumuladores Diversos
    Private LocVantagens As Double
    Private LocLiquido As Double
    Private LocProventos As Double
    Private LocDescontos As Double
    Private LocProvVant As Double 'Diferenca entre proventos e vantagens
    Private LocProvVantFrente As Double 'Diferenca entre proventos e vantagens
    Private LocProvVantVerso As Double 'Diferenca entre proventos e vantagens

    Private locParametrosImpressoraPadrao() As typDEVMODE
    'Declaração de variaveis para tratamento de Mensagem
    Private locInMensagemEspecifica As Short
    Private locInMensagem As Short
    '--------------------------------------
    'Variaveis para o Split DOT NET
    '--------------------------------------
    Private locBookMark As Object
    Private locProximoBookMark As Object
    Private LocBookMarkRepet As Object
    Private locLen As Short

    Private LocnrCChequeImp As Double
    Private locnrSequencia As Double
    Private locnrSequenciaPorLotacao As Double
    Private locNivelCabecalho As Short
    Private LocUsaEndereco As Short
    Private LocArrayFaixa() As typQualquer
    Private LocinImprimeCChDemitidos As Short
    Private LocTemRepet As Short
    Private LocinCopiaLado As Short
    Private LocRecuo As Short
    Private snpFuncionario As DAORecordset
    Private locinDataDeAte As Short
    Private locMeses As Short
    Private locLoop As Short
    ''' <summary>
    ''' Formatted in two ways below: as dd/mm/yyyy to get its month for the birthday test, and as
    ''' yyyy/mm for the validity test.
    ''' </summary>
    Private LocDtInicio As Object
    Private locDt As Short
    Private LocIndicadores() As String
    Private loc_Maior_RepeticaoFrente As Short   'Número de Repetições na verba (Prov. pr. ou provento Prais)
    Private loc_Maior_RepeticaoVerso As Short   'Número de Repetições na Vantagens (Prov. pr. ou provento Prais)
    Private loc_Menor_RepeticaoFrente As Short
    Private loc_Menor_RepeticaoVerso As Short
    Private locArquivoSaida As Short
    Private arrayControleFrente() As OcorrenciaCC
    Private arrayControleVerso() As OcorrenciaCC
    Private ArrayPaginaFrente(,,) As String
    Private ArrayPaginaVerso(,,) As String
    Private LocNrSeqPorLotacao As Boolean

    ''' <summary>
    ''' The item texts "Geral", "Específica", "Aniversário" and "SenhaContraCheque" name the message
    ''' sources. Their positions in the list set which slot each text takes and so the order of the
    ''' lines.
    ''' </summary>
    Public WithEvents lstPrioridade As SUControls.ISUListBox

    ''' <summary>
    ''' Adds inInverteVerso only when modComum.AuditaBaseDados returns False for that column. This
    ''' keeps a repeat call from running the ALTER again.
    ''' </summary>
    Public Sub AtualizaTabela()
        If Not modComum.AuditaBaseDados("GP", "ContraChequeRelatorio", "inInverteVerso", " ", 0) Then
            modSULIB.glbSQL = "ALTER TABLE ContraChequeRelatorio ADD inInverteVerso SmallInt"
            modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, modSUSQL.glbPlataforma)
            ' Existing rows would otherwise hold NULL in the new column. Setting them to 0 gives
            ' every layout a defined value.
            modSULIB.glbSQL = "UPDATE ContraChequeRelatorio SET inInverteVerso = 0"
            modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execute, modSUSQL.glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Builds locPrimeiraMensagem through locQuartaMensagem for the field in regPosicaoCampo.
    ''' Fields 217 to 220 pack all available texts in priority order. Fields 259 and 260 split only
    ''' the employee-specific message.
    ''' </summary>
    Private Sub FrenteVersoChecaMensagem()
        Dim snpTexto As DAORecordset = Nothing
        Dim dataInicio As Object = Nothing
        Dim msgGeral As String = ""
        Dim msgAniversario As String = ""
        Dim msgEspecifica As String = ""
        Dim msgSenha As String = ""
        Dim vetMensagem(3) As String
        Dim vetTamanho(3) As Short
        Dim idx As Short
        Dim logonIntranet As String = ""

        ' When general, birthday and web messages are all off, the sub returns before the four
        ' lines are cleared, so they keep the values they held before. The employee-specific
        ' message is not read either.
        If locnrMensagemGeral = 0 And locnrMensagemAniversario = 0 And locMensagemCCWeb = 0 Then
            Exit Sub
        End If

        ' Cleared before any lookup, so a failed query below (Exit Sub) leaves all four lines
        ' empty rather than stale.
        locPrimeiraMensagem = ""
        locSegundaMensagem = ""
        locTerceiraMensagem = ""
        locQuartaMensagem = ""
        dataInicio = VBLibrary.VB6Methods.Format6(LocDtInicio, "dd/mm/yyyy", 0, 0)

        ' The month test is written first, so DtNascimento is converted even when the birthday
        ' message is off. AndAlso only skips the setting test.
        If Month(CDate(snpSelecao("DtNascimento").Value)) = Month(CDate(dataInicio)) AndAlso locnrMensagemAniversario <> 0 Then
            ' Birthday texts come from glbDatabase. General and employee texts below come from the
            ' company database glbDataBaseEmpresa.
            modSULIB.glbSQL = "SELECT * FROM Texto WHERE cdTexto = " & CStr(CInt(locnrMensagemAniversario))
            If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, modSUSQL.glbPlataforma, snpTexto) Then
                Exit Sub
            End If
            If Not snpTexto.EOF Then
                msgAniversario = CStr(snpTexto("dsTexto").Value)
            Else
                msgAniversario = ""
            End If
            snpTexto.Close()
        End If

        If locnrMensagemGeral <> 0 Then
            modSULIB.glbSQL = "SELECT * FROM Texto WHERE cdTexto = " & CStr(CInt(locnrMensagemGeral))
            If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, modSUSQL.glbPlataforma, snpTexto) Then
                Exit Sub
            End If
            If Not snpTexto.EOF Then
                msgGeral = CStr(snpTexto("dsTexto").Value)
            Else
                msgGeral = ""
            End If
            snpTexto.Close()
        End If

        If locMensagemCCWeb <> 0 Then
            ' Only the first matching row is used. The filter covers employee, contract and the
            ' current company.
            modSULIB.glbSQL = "SELECT dsLogonIntranet FROM SenhaContraCheque "
            modSULIB.glbSQL = modSULIB.glbSQL & " WHERE CdMatricula = " & CStr(locMatricula) & " And sqContrato = " & CStr(CInt(locSqcontrato))
            modSULIB.glbSQL = modSULIB.glbSQL & " AND cdEmpresa = " & CStr(CInt(modComum.glbCdEmpresa))
            If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, modSUSQL.glbPlataforma, modComum.snpWork) Then
                Exit Sub
            End If
            If Not modComum.snpWork.EOF Then
                logonIntranet = CStr(modComum.snpWork("dsLogonIntranet").Value)
            Else
                logonIntranet = ""
            End If
            modComum.snpWork.Close()
            ' An empty logon leaves msgSenha blank, so the "SenhaContraCheque" priority item then
            ' adds nothing.
            If logonIntranet <> "" Then
                msgSenha = "Logon: " & logonIntranet & " Senha: " & modGPLIB.RetornaSenhaContraChequeWeb(CStr(locMatricula), locSqcontrato)
            End If
        End If

        ' Only the first FuncionarioMensagem row for this employee and contract is considered.
        modSULIB.glbSQL = "SELECT * FROM FuncionarioMensagem WHERE cdMatricula = " & CStr(locMatricula) & " AND sqContrato =" & CStr(CInt(locSqcontrato))
        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, modSUSQL.glbPlataforma, snpTexto) Then
            Exit Sub
        End If

        If Not snpTexto.EOF Then
            ' Both sides are year-first, zero-padded text, so string order matches date order. For
            ' example, month 03 sorts after month 02 in the same year. A message stays valid
            ' through its validity month.
            If VBLibrary.VB6Methods.Format6(snpTexto("dtValidade").Value, "yyyy/mm", 0, 0) >= VBLibrary.VB6Methods.Format6(LocDtInicio, "yyyy/mm", 0, 0) Then
                ' A cdTexto above zero points to a Texto row. Otherwise the row's own dsMensagem
                ' is used.
                If snpTexto("cdTipoCalculo").Value = 0 Then
                    If snpTexto("cdTexto").Value > 0 Then
                        modSULIB.glbSQL = CStr("SELECT * FROM Texto WHERE cdTexto = " & snpTexto("cdTexto").Value)
                        ' This call passes no output recordset, so the result is read from
                        ' modSUSQL.glbSnapShot. The FuncionarioMensagem recordset is closed before
                        ' snpTexto is pointed at a clone of the shared snapshot. The shared one is
                        ' then closed.
                        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
                            Exit Sub
                        End If
                        snpTexto.Close()
                        snpTexto = modSUSQL.glbSnapShot.Clone()
                        modSUSQL.glbSnapShot.Close()
                        If Not snpTexto.EOF Then
                            msgEspecifica = CStr(snpTexto("dsTexto").Value)
                        End If
                    Else
                        msgEspecifica = CStr(snpTexto("dsMensagem").Value)
                    End If
                ElseIf snpTexto("cdTipoCalculo").Value = locTpCalculo Then
                    If snpTexto("cdTexto").Value > 0 Then
                        modSULIB.glbSQL = CStr("SELECT * FROM Texto WHERE cdTexto = " & snpTexto("cdTexto").Value)
                        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
                            Exit Sub
                        End If
                        snpTexto.Close()
                        snpTexto = modSUSQL.glbSnapShot.Clone()
                        modSUSQL.glbSnapShot.Close()
                        If Not snpTexto.EOF Then
                            msgEspecifica = CStr(snpTexto("dsTexto").Value)
                        End If
                    Else
                        msgEspecifica = CStr(snpTexto("dsMensagem").Value)
                    End If
                Else
                    msgEspecifica = ""
                End If
            End If
        Else
            msgEspecifica = ""
        End If
        ' Closes whichever recordset snpTexto holds at this point: the FuncionarioMensagem result
        ' or the cloned Texto result.
        snpTexto.Close()

        ' Reset here because the 259/260 path below has no loop and stores its text in slot 0.
        idx = 0
        ' Each priority position idx gets the text named by that list item, but only when the text
        ' is not blank. A slot with no text keeps Nothing and a length of 0.
        If regPosicaoCampo.nrCampoBoletim = 217 Or regPosicaoCampo.nrCampoBoletim = 218 Or regPosicaoCampo.nrCampoBoletim = 219 Or regPosicaoCampo.nrCampoBoletim = 220 Then
            For idx = 0 To lstPrioridade.ListCount - 1
                If lstPrioridade.List(idx) = "Geral" And Trim(msgGeral) <> "" Then
                    vetMensagem(idx) = msgGeral
                    vetTamanho(idx) = VBLibrary.VB6Methods.Len6(vetMensagem(idx))
                ElseIf lstPrioridade.List(idx) = "Específica" And Trim(msgEspecifica) <> "" Then
                    vetMensagem(idx) = msgEspecifica
                    vetTamanho(idx) = VBLibrary.VB6Methods.Len6(vetMensagem(idx))
                ElseIf lstPrioridade.List(idx) = "Aniversário" And Trim(msgAniversario) <> "" Then
                    vetMensagem(idx) = msgAniversario
                    vetTamanho(idx) = VBLibrary.VB6Methods.Len6(vetMensagem(idx))
                ElseIf lstPrioridade.List(idx) = "SenhaContraCheque" And Trim(msgSenha) <> "" Then
                    vetMensagem(idx) = msgSenha
                    vetTamanho(idx) = VBLibrary.VB6Methods.Len6(vetMensagem(idx))
                End If
            Next
        ElseIf regPosicaoCampo.nrCampoBoletim = 259 Or regPosicaoCampo.nrCampoBoletim = 260 Then
            ' For these fields the priority list is ignored. Only the employee-specific message is
            ' shown, in slot 0.
            vetMensagem(idx) = msgEspecifica
            vetTamanho(idx) = VBLibrary.VB6Methods.Len6(vetMensagem(idx))
        End If

        If regPosicaoCampo.nrCampoBoletim = 259 Or regPosicaoCampo.nrCampoBoletim = 260 Then
            ' The text is cut into chunks of vlTamanhoCampo characters, one per line. For example,
            ' width 40 and a 100-character text give characters 1-40, then 41-80, then 81-100
            ' (since 100 > 80). The fourth line is empty because 100 is not above 120.
            If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                locPrimeiraMensagem = Mid(vetMensagem(idx), 1, regPosicaoCampo.vlTamanhoCampo)
                locSegundaMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo + 1, regPosicaoCampo.vlTamanhoCampo)
                If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo * 2 Then
                    locTerceiraMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo * 2 + 1, regPosicaoCampo.vlTamanhoCampo)
                Else
                    locTerceiraMensagem = ""
                End If
                If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo * 3 Then
                    locQuartaMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo * 3 + 1, regPosicaoCampo.vlTamanhoCampo)
                Else
                    locQuartaMensagem = ""
                End If
            Else
                locPrimeiraMensagem = vetMensagem(idx)
                locSegundaMensagem = ""
                locTerceiraMensagem = ""
                locQuartaMensagem = ""
            End If
        Else
            ' Slots are taken in priority order, and each goes to the first line still empty. An
            ' empty slot writes Nothing, which still compares equal to "", so the next slot can
            ' use the same line. Once all four lines hold text, later slots are dropped.
            For idx = 0 To lstPrioridade.ListCount - 1
                If locPrimeiraMensagem = "" Then
                    ' A long text spills onto the following lines. With width 30 and a
                    ' 50-character text, line one gets 1-30 and line two gets 31-50. Mid(text, 61,
                    ' 30) returns "" because the start is past the end, so line three stays open
                    ' for the next slot.
                    If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                        locPrimeiraMensagem = Mid(vetMensagem(idx), 1, regPosicaoCampo.vlTamanhoCampo)
                        locSegundaMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo + 1, regPosicaoCampo.vlTamanhoCampo)
                        If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                            locTerceiraMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo * 2 + 1, regPosicaoCampo.vlTamanhoCampo)
                        Else
                            locTerceiraMensagem = ""
                        End If
                        If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                            locQuartaMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo * 3 + 1, regPosicaoCampo.vlTamanhoCampo)
                        Else
                            locQuartaMensagem = ""
                        End If
                    Else
                        locPrimeiraMensagem = vetMensagem(idx)
                        locSegundaMensagem = ""
                        locTerceiraMensagem = ""
                        locQuartaMensagem = ""
                    End If
                ElseIf locSegundaMensagem = "" Then
                    If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                        locSegundaMensagem = Mid(vetMensagem(idx), 1, regPosicaoCampo.vlTamanhoCampo)
                        If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                            locTerceiraMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo + 1, regPosicaoCampo.vlTamanhoCampo)
                        Else
                            locTerceiraMensagem = ""
                        End If
                        If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                            locQuartaMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo * 2 + 1, regPosicaoCampo.vlTamanhoCampo)
                        Else
                            locQuartaMensagem = ""
                        End If
                    Else
                        locSegundaMensagem = vetMensagem(idx)
                        locTerceiraMensagem = ""
                        locQuartaMensagem = ""
                    End If
                ElseIf locTerceiraMensagem = "" Then
                    If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                        locTerceiraMensagem = Mid(vetMensagem(idx), 1, regPosicaoCampo.vlTamanhoCampo)
                        If vetTamanho(idx) > regPosicaoCampo.vlTamanhoCampo Then
                            locQuartaMensagem = Mid(vetMensagem(idx), regPosicaoCampo.vlTamanhoCampo + 1, regPosicaoCampo.vlTamanhoCampo)
                        Else
                            locQuartaMensagem = ""
                        End If
                    Else
                        locTerceiraMensagem = vetMensagem(idx)
                        locQuartaMensagem = ""
                    End If
                ElseIf locQuartaMensagem = "" Then
                    locQuartaMensagem = vetMensagem(idx)
                End If
            Next
        End If
    End Sub
End Class
