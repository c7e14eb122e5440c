' Helpers for report and data-entry screens. They lay out an application code and its description
' in a fixed-width print line, build a category string from a revenue row, look up a bidding type
' description, fetch and validate a unit's movement date, check that an initial agreement exists
' and is in force, and filter keystrokes in an application-code field. Several read shared globals
' such as glbExercicio, glbidUtilizaAplicacao, glbSQL, glbItemSelect and glbSnapShot. The
' clsParametrosPL service must have CarregaVigencia called before its mask properties are read.
' The two Subs catch exceptions and show them in a message box; the functions signal failure
' through an empty, Nothing or False result.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports System.Linq
Imports System.Reflection

Partial Module modFuncoesGerais

    '----------------------------------------------------------------------------------
    'Função.: subMontaColunaCodAplicacao
    'Objetivo.....: Monta linha para coluna de Código de Aplicação
    'Parâmetros...: parLinha                 : String com dados a ser impressos
    '               parcdAplicacao           : Código de Aplicação a ser impresso
    '               parPosInicialCodigo      : Posição inicial do Código de Aplicação
    '               parTamanhoDescricao    : Define se ira mostrar a descrição da Aplicação
    '               paridaplicacao         : Define se ira mostrar a descrição da Aplicação
    '               parTamanhoMaximoColuna : Tamanho máximo da coluna
    '-----------------------------------------------------------------------------------
    Public Sub subMontaColunaCodAplicacao(ByRef parLinha As String, ByVal parcdAplicacao As Decimal, ByVal parPosInicialCodigo As Short, Optional ByVal parTamanhoDescricao As Short = 0, Optional ByVal paridAplicacao As Short = 0, Optional ByVal parTpConta As Short = 0, Optional ByVal parPosInicialDesc As Short = 0, Optional ByVal parTamanhoMaximoColuna As Short = 132)
        Dim lngTamanhoCodigo As Short
        Dim strCodigoAplicacao As String = ""
        Dim strDescricao As String = ""
        Dim intPosInicialDes, intTamanhoDes, lngposfinal As Short
        Dim strMascaraCodigoAplicacao As String = ""
        Dim servico As New CodigoAplicacaoSRV()
        Dim servicoParam As New clsParametrosPL

        Try

            strMascaraCodigoAplicacao = ""

            ' Parameters are loaded for January 1 of the global exercise year. If both features
            ' are enabled, the application-code mask takes precedence over the FR-detail mask
            ' because it is tested first.
            servicoParam.CarregaVigencia(CStr("01/01/" & CStr(glbExercicio)))

            If servicoParam.UtilizaCodigoAplicacao = True Then
                strMascaraCodigoAplicacao = servicoParam.MascaraCodigoAplicacao
            ElseIf servicoParam.UtilizaDetalhamentoFR = True Then
                strMascaraCodigoAplicacao = servicoParam.MascaraDetalhamentoFR
            End If
            servicoParam = Nothing

            ' Six is the default width and matches the "#####0" format. A mask can only widen the
            ' column: a mask of length 9 gives width 9, while one of length 4 keeps width 6.
            lngTamanhoCodigo = 6
            ' Plain numeric formatting is used when the application feature is not informed, the
            ' code is zero, or no mask is configured. Because Or is used, all three conditions are
            ' evaluated.
            If glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.NaoInformado Or
               Val(parcdAplicacao) = 0 Or
               Trim(strMascaraCodigoAplicacao) = "" Then

                strCodigoAplicacao = VB6Methods.Format6(parcdAplicacao, "#####0", 0, 0)

            Else

                ' CInt rounds the Decimal code to an Integer before the mask is applied.
                strCodigoAplicacao = servico.AplicarMascaraCodigoAplicacao(CInt(parcdAplicacao))
                servico = Nothing

                If VB6Methods.Len6(strMascaraCodigoAplicacao) > 6 Then
                    lngTamanhoCodigo = VB6Methods.Len6(strMascaraCodigoAplicacao)
                End If

            End If

            ' The code is always written at parPosInicialCodigo using the computed width, before
            ' any description is placed.
            supMontaLinha(parLinha, strCodigoAplicacao, lngTamanhoCodigo, "D", parPosInicialCodigo)

            If parTamanhoDescricao > 0 Then

                intPosInicialDes = parPosInicialDesc
                ' The description must start at least one column after the code ends. For example,
                ' a code at 10 with width 6 pushes the description to column 17 even when
                ' parPosInicialDesc is 12.
                If parPosInicialDesc < parPosInicialCodigo + lngTamanhoCodigo + 1 Then
                    intPosInicialDes = parPosInicialCodigo + lngTamanhoCodigo + 1
                End If

                intTamanhoDes = parTamanhoDescricao
                If parTamanhoMaximoColuna > 0 Then

                    lngposfinal = CShort(parPosInicialCodigo) + lngTamanhoCodigo + parTamanhoDescricao + 1
                    ' Column limits above 132 are clamped to 132.
                    If parTamanhoMaximoColuna > 132 Or parTamanhoMaximoColuna = 0 Then
                        parTamanhoMaximoColuna = 132
                    End If

                    If lngposfinal > parTamanhoMaximoColuna Then
                        intTamanhoDes = CShort(parTamanhoMaximoColuna - (lngposfinal - parTamanhoMaximoColuna))
                    End If
                End If

                ' The description is looked up with messages turned off and then cut to the
                ' allowed width before it is placed in the line.
                strDescricao = CStr(funBuscaCodigoAplicacao(CInt(parcdAplicacao), False, paridAplicacao, parTpConta, 0))
                strDescricao = Left(strDescricao, CInt(intTamanhoDes))
                supMontaLinha(parLinha, strDescricao, intTamanhoDes, "E", intPosInicialDes)

            End If

        Catch ex As Exception
            ' Exceptions are shown as a translated message instead of being raised. If the failure
            ' happens after the code was written, parLinha keeps the code without a description.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    '----------------------------------------------------------------------------------
    'Função       : FunProcuraChCotaReceita
    'Objetivo     : Retorna o CdCategoria de quem tiver cadastrado a ChCotaReceita
    'Parâmetros   : pcdUG - UG usada para carregar Escolhe Categoria do CdOrgao
    'Criado       : 09/02/1999
    'Revisado     : 09/03/2000
    '----------------------------------------------------------------------------------
    Public Function FunProcuraChCotaReceita(ByVal pcdUG As Integer, ByVal pcdReceita As Integer) As String

        Dim strCategoria As String = ""
        Dim strSQL As String = ""
        Dim strItens As Object = Nothing


        '--- Verificar para qual Receita está sendo registrada a Movimentação --- 
        '------------------------------------------------------------------------
        glbSQL = "SELECT ChCotaReceita FROM ParametrosMovimento"
        ' When the parameter query fails or returns no row, the function exits with no value, so
        ' the caller receives Nothing instead of a category string.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Outro, glbPlataforma) Then
            Exit Function
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Function
        End If

        ' glbItemSelect holds the configured list of field names. The loop below runs until it is
        ' empty, and nothing in the loop body touches it except the call to supRetiraRetorno.
        glbItemSelect = Trim(CStr(glbSnapShot.Fields("chCotaReceita").Value))
        glbSnapShot.Close()
        glbSQL = "SELECT * FROM Receita "
        glbSQL = glbSQL & " WHERE cdReceita = " & pcdReceita
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Outro, glbPlataforma) Then
            Exit Function
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Function
        End If

        ' Builds a dotted key where levels 1 to 4 have at least one digit and levels 5 to 8 are
        ' padded to two. For example, levels 1,1,2,0,5,0,0,0 give "1.1.2.0.05.00.00.00".
        ' funRetornaNivel later extracts one level from this key by its position.
        strItens = VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel1").Value, "0", 0, 0) & "." & VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel2").Value, "0", 0, 0) & "." & VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel3").Value, "0", 0, 0) & "." & VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel4").Value, "0", 0, 0) & "." & VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel5").Value, "00", 0, 0) & "." & VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel6").Value, "00", 0, 0) & "." & VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel7").Value, "00", 0, 0) & "." & VB6Methods.Format6(glbSnapShot.Fields("cdCategoriaNivel8").Value, "00", 0, 0)
        ' Each recognised field name adds its value and an "@" separator, in the order the names
        ' come out of glbItemSelect; unrecognised names add nothing. CDRECEITA reads the current
        ' row directly, which is why glbSnapShot stays open until the loop ends.
        Do Until glbItemSelect = ""

            Select Case UCase(supRetiraRetorno())

                Case "CDCATEGORIANIVEL1"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 1)) & "@"

                Case "CDCATEGORIANIVEL2"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 2)) & "@"

                Case "CDCATEGORIANIVEL3"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 3)) & "@"

                Case "CDCATEGORIANIVEL4"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 4)) & "@"

                Case "CDCATEGORIANIVEL5"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 5)) & "@"

                Case "CDCATEGORIANIVEL6"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 6)) & "@"

                Case "CDCATEGORIANIVEL7"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 7)) & "@"

                Case "CDCATEGORIANIVEL8"

                    strCategoria = strCategoria & CStr(funRetornaNivel(CStr(strItens), 8)) & "@"

                Case "CDRECEITA"

                    strCategoria = strCategoria & (glbSnapShot.Fields("cdReceita").Value & "@")

            End Select

        Loop

        glbSnapShot.Close()
        Return strCategoria

    End Function

    ''' <summary>
    ''' Returns the bidding type description, or "" when the query fails or finds no row. Message
    ''' M2624 appears only when parMensagem is True, and the Finally block closes the recordset on
    ''' every return path.
    ''' </summary>
    Public Function funbuscaTipoLicitacao(ByVal parcdTipoLicitacao As Short, ByVal parMensagem As Boolean) As String

        Dim rstConsulta As DAORecordset = Nothing
        Dim strSQL As String

        'Monta SQL para buscar se existe o Tipo Licitacao. 
        strSQL = "Select dsTipoLicitacao from TipoLicitacao where cdTipoLicitacao = " & CInt(parcdTipoLicitacao)

        Try
            If Not supConsultaSQL(strSQL, 0, glbDataBaseCPODBC, rstConsulta) Then
                Return ""
            End If

            If rstConsulta.EOF Then
                If parMensagem Then
                    supSMsgBox("M2624 - Tipo de Licitação não cadastrado!", 48)
                End If
                Return ""
            End If

            Return CStr(rstConsulta.Fields("dsTipoLicitacao").Value)

        Finally
            If rstConsulta IsNot Nothing Then
                rstConsulta.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the movement date only after three checks pass: the date exists, it does not exceed
    ''' the expiration date, and its month is not blocked. Any failure returns "".
    ''' </summary>
    Public Function funBuscaDataMovtoGrupoUG(ByVal parCdUG As Integer, ByVal parcdGrupoMovimento As Short, ByVal parMensagem As Boolean) As String
        Dim parDtMovimento As String

        'carrega data movimento grupo
        If Not glbidDataMovtoGrupoUG Then
            Return ""
        End If

        parDtMovimento = CStr(supValorSQL("SELECT dtMovimento FROM DataMovimentoUG" _
                                          & " WHERE cdUnidadeGestora = " & Val(parCdUG) _
                                          & "   AND cdGrupoMovimento = " & Val(parcdGrupoMovimento), 512, glbDatabaseMvtoODBC, "dtMovimento", ""))

        If String.IsNullOrWhiteSpace(parDtMovimento) Then
            If parMensagem Then
                supSMsgBox("Data de Movimento não cadastrada para esta UG!", 48)
            End If
            Return ""
        End If

        'verifica se o mes de movimento não esta bloqueado
        If VB6VariantMethods.DateDiff6("d", parDtMovimento, VariaveisGlobais.glbDataExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            If parMensagem Then
                supSMsgBox("M1600 - Data do Movimento maior que Data Expiração!", 48)
            End If
            Return ""
        End If

        ' The month of the movement date is passed to funVerificaMesBloqueado. A False result
        ' rejects the date, and whether a message is shown follows parMensagem.
        If funVerificaMesBloqueado(CShort(parCdUG), CShort(Month(parDtMovimento)), #12/30/1899#, parMensagem, "#NULL#", True, 0) = False Then
            Return ""
        End If

        Return parDtMovimento

    End Function

    ''' <summary>
    ''' Validates an initial agreement for a unit, year and number. On success it overwrites
    ''' parNrConvenioInicial with the number as stored in the table.
    ''' </summary>
    Public Function funVerificaConvenioInicialValido(ByVal parUG As Short, ByVal parDtAnoConvenioInicial As Short, ByRef parNrConvenioInicial As String, ByVal pardtMovimento As String, Optional ByVal parQuery As String = "", Optional ByVal parConvenioTCEMG As Boolean = False) As Boolean

        Dim rstConsulta As DAORecordset = Nothing
        Dim blnResult As Boolean = False

        ' When agreements are not enabled, the function returns False without querying.
        If Not fugHabilitaConvenio() Then
            blnResult = True
            Return False
        End If

        ' A missing number or year shows a message that names which parameter is missing, and
        ' returns False before any query runs.
        If parNrConvenioInicial = "" Or parDtAnoConvenioInicial = 0 Then
            If parNrConvenioInicial = "" And parDtAnoConvenioInicial = 0 Then
                Call supSMsgBox("Parâmetros do ano e número do convênio inválidos!", 64)
            ElseIf parNrConvenioInicial = "" Then
                Call supSMsgBox("Parâmetro do número do convênio inválido!", 64)
            Else
                Call supSMsgBox("Parâmetro do ano do convênio inválido!", 64)
            End If
            Return False
        End If

        ' The first subquery yields dtTerminoTermo, the latest amendment end date that extends
        ' beyond the agreement's own end, or null when there is none. The second yields qtdTermos,
        ' the number of amendments. The agreement number is passed through funSQLAjustaString
        ' before being placed in the SQL.
        If supCreateRecordset("SELECT * " _
                           & "  ,(SELECT MAX(TermosAditivosConvenio.dtTermino) FROM TermosAditivosConvenio " _
                           & "     WHERE ConvenioInicial.cdUnidadeGestora = TermosAditivosConvenio.cdUnidadeGestora " _
                           & "       AND ConvenioInicial.dtAnoConvenioInicial = TermosAditivosConvenio.dtAnoConvenioInicial " _
                           & "       AND ConvenioInicial.nrConvenioInicial = TermosAditivosConvenio.nrConvenioInicial " _
                           & "       AND TermosAditivosConvenio.dtTermino > ConvenioINicial.dtTermino) AS dtTerminoTermo " _
                           & " ,(SELECT Count(TermosAditivosConvenio.nrTermoAditivo) FROM TermosAditivosConvenio  " _
                           & "    WHERE ConvenioInicial.cdUnidadeGestora = TermosAditivosConvenio.cdUnidadeGestora " _
                           & "      AND ConvenioInicial.dtAnoConvenioInicial = TermosAditivosConvenio.dtAnoConvenioInicial " _
                           & "      AND ConvenioInicial.nrConvenioInicial = TermosAditivosConvenio.nrConvenioInicial) AS qtdTermos " _
                           & "  FROM ConvenioInicial" _
                           & " WHERE cdUnidadeGestora = " & CStr(parUG) _
                           & "   AND dtAnoConvenioInicial = " & CStr(parDtAnoConvenioInicial) _
                           & "   AND nrConvenioInicial = " & funSQLAjustaString(parNrConvenioInicial) _
                       , 0, glbDatabaseMvto, glbDatabaseMvtoODBC, (TipoRecordset.Outro), glbPlataforma, rstConsulta) <> 0 Then
            Return False
        End If

        If rstConsulta.EOF Then
            Call supSMsgBox("Convênio não cadastrado!", 64)
        Else
            parNrConvenioInicial = CStr(rstConsulta.Fields("NrConvenioInicial").Value)

            'verifica se a data do convenio é menor que a data da movimentação
            If VB6VariantMethods.DateDiff6("d", rstConsulta.Fields("dtAssinatura").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                If supFMsgBox("Atenção. Essa movimentação está sendo realizada para um Convênio com Data de Assinatura (" & VB6Methods.Format6(rstConsulta.Fields("dtAssinatura").Value, "DD/MM/YYYY", 0, 0) & ") superior a data de movimento." & vbNewLine & "Confirma a movimentação?", 36, 0) = 7 Then
                    GoTo Final
                End If
            End If

            ' When the agreement ended before the movement date, for example an end of 31/12 and a
            ' movement on 10/01 of the next year, the extending amendment decides. With none, or
            ' one that also ended before the movement, the user must confirm. 36 is Yes/No with a
            ' question icon, and the added 256 makes No the default button.
            If VB6VariantMethods.DateDiff6("d", rstConsulta.Fields("dtTermino").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

                If IsNull(rstConsulta.Fields("dtTerminoTermo").Value) Then

                    If supFMsgBox("A data de vigência deste Convênio (" & rstConsulta.Fields("dtTermino").Value & ") está vencida e o mesmo não possui termos aditivos ou os seus termos aditivos também estão vencidos." & vbNewLine & vbNewLine & "Confirma a movimentação?", 36 + 256, 0) = 7 Then
                        GoTo Final
                    End If

                Else

                    If VB6VariantMethods.DateDiff6("d", rstConsulta.Fields("dtTerminoTermo").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

                        If supFMsgBox("A data de vigência deste Convênio (" & rstConsulta.Fields("dtTermino").Value & ") está vencida e dos seus termos aditivos também estão." & vbNewLine & vbNewLine & "Confirma a movimentação?", 36 + 256, 0) = 7 Then

                            GoTo Final

                        End If

                    End If

                End If
            End If

            ' For the TCEMG variant, only agreement type codes 4, 5, 6 and 11 are accepted.
            If parConvenioTCEMG Then
                If Not InInt(CShort(rstConsulta.Fields("cdTipoConvenio").Value), CStr(4 & "," & 5 & "," & 6 & "," & 11)) Then
                    Call supSMsgBox("Tipo de Convênio inválido!", 64)
                    GoTo Final
                End If
            End If

            blnResult = True
        End If

' Every path after the query ends here, so the recordset is closed in one place. blnResult is True
' only if every check above passed.
Final:

        rstConsulta.Close()
        Return blnResult

    End Function

    ''' <summary>
    ''' Filters a keystroke for an application-code field; setting parKeyAscii to 0 discards the
    ''' key.
    ''' </summary>
    Public Sub subTrataKeyPressCdAplicacao(ByVal parCampoCdAplicacao As SUControls.SUMask, ByRef parKeyAscii As Short, Optional ByVal parMascaraCdAplicacao As String = "")

        Dim strCdAplicacao As String
        Dim intExercicio As Short
        Dim servicoParam As New clsParametrosPL

        Try

            ' With no mask supplied, the mask is loaded for January 1 of the movement date's year,
            ' not glbExercicio as in subMontaColunaCodAplicacao, using the same precedence between
            ' the two masks.
            If parMascaraCdAplicacao = "" Then
                servicoParam.CarregaVigencia(CStr("01/01/" & CStr(Year(VariaveisGlobais.glbDtMovimento))))

                If servicoParam.UtilizaCodigoAplicacao = True Then
                    parMascaraCdAplicacao = servicoParam.MascaraCodigoAplicacao
                ElseIf servicoParam.UtilizaDetalhamentoFR = True Then
                    parMascaraCdAplicacao = servicoParam.MascaraDetalhamentoFR
                End If
                servicoParam = Nothing
            End If

            ' Permite digitação de 0 a 9
            If (parKeyAscii < 48 Or parKeyAscii > 57) And parKeyAscii <> 8 Then
                parKeyAscii = 0
            End If

            If glbidUtilizaAplicacao <> GARMETIX.Financeira.Dominio.enuidAplicacao.NaoInformado Then
                ' The length of the mask after supTiraMascara sets the maximum length. Once the
                ' field text reaches it, further digits are rejected unless text is selected, so
                ' typing replaces the selection, or the key is Backspace.
                strCdAplicacao = supTiraMascara(parMascaraCdAplicacao, intExercicio)
                If VB6Methods.Len6(strCdAplicacao) = VB6Methods.Len6(parCampoCdAplicacao.Text) And parCampoCdAplicacao.TextBox.SelLength = 0 And parKeyAscii <> 8 Then
                    parKeyAscii = 0
                End If
            End If

        Catch ex As Exception
            ' Errors are reported in a message box, and parKeyAscii keeps whatever value it had
            ' been given so far.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

        End Try

    End Sub

End Module
