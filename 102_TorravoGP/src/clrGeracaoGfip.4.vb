' Checks the SEFIP competence history before a competence is processed or removed, and looks up
' the FGTS movement code for an employee's termination. The two validation functions read
' SEFIP_HISTORICO_COMPETENCIA through carregaSQL_GPEmpresa into a clsContainer. They compare its
' rows with the form's competence mask (month/year text), the 13th-salary checkbox and the
' retificadora mask. Both trap errors and show them in a message box instead of raising them. The
' termination lookup reads the current snpFuncionario row and chains two queries through the
' shared glbSQL string, overwriting whatever it held.
Imports System.Data.SqlClient
Imports GARMETIX.Negocio.eSocial
Imports GPeSocial
Imports GARMETIX.Comum
Imports GARMETIX.Entidade
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Negocio
Imports GARMETIX.Entidade.SEFIP
Imports GARMETIX.Comum.Modelo.SEFIP
Imports SUControls
Imports GARMETIX.Entidade.SEFIP.Modelo


Imports SEFIPFolhaRemuneracao = GARMETIX.Entidade.SEFIP.SEFIPFolhaRemuneracao
Imports EntCategoria = GARMETIX.Entidade.SEFIP.EnumTipoCategoriaRAIS
Imports SEFIPRescisao = GARMETIX.Entidade.SEFIP.SEFIPRescisao

Partial Public Class clrGeracaoGfip
    Inherits SUControlador


    ''' <summary>
    ''' Read with Val, so empty or non-numeric text counts as 0. Both validation functions compare
    ''' it with nr_retificadora, and in the first one a value of 1 selects the message that the
    ''' Normal SEFIP was not updated.
    ''' </summary>
    Public WithEvents mskNrRetificadora As ISUMask


    ''' <summary>
    ''' Returns False only when the previous generation was updated and no earlier open competence
    ''' is still pending. Otherwise it returns True and fills parMensagemErro with the reason when
    ''' one is found.
    ''' </summary>
    Private Function funExisteCompetenciaParaAtualizar(ByRef parMensagemErro As String) As Boolean


        Dim rst As New clsContainer
        Dim sSQL As String

        On Error GoTo Trata

        parMensagemErro = ""
        ' This default stands if the previous-generation row is missing, with an empty message. It
        ' also stands if an error jumps to Trata after this line.
        funExisteCompetenciaParaAtualizar = True


        ' Looks only at open rows (FL_SITUACAO 0) whose key matches the one returned by
        ' funRetornapkGeracaoAnterior.
        sSQL = "SELECT TOP 1 NR_RETIFICADORA, DT_ATUALIZACAO " & _
                   "FROM (SELECT * FROM SEFIP_HISTORICO_COMPETENCIA WHERE FL_SITUACAO = " & 0 & ") AS SEFIP_HISTORICO_COMPETENCIA  " & _
               "WHERE PKID = " & funRetornapkGeracaoAnterior()


        rst = New clsContainer

        Call carregaSQL_GPEmpresa(sSQL, rst)

        If Not (rst.EOF) Then
            If (VB6VariantMethods.IsEmpty6(rst.FieldByName("dt_Atualizacao").Value)) Then
                If Val(mskNrRetificadora.Text) = 1 Then
                    parMensagemErro = "A SEFIP Normal não foi atualizada."

                Else
                    parMensagemErro = "A SEFIP anterior deve estar Fechada."
                End If
            Else
                rst = Nothing
                ' Builds a month-first date from each row and looks for an open, never-updated
                ' competence earlier than the chosen one. For chosen text "03/2024", the right
                ' side is built from "01/03/2024".
                sSQL = "SELECT TOP 1 nr_ano_Competencia, nr_mes_Competencia, nr_retificadora " & _
                       "FROM (SELECT * FROM SEFIP_HISTORICO_COMPETENCIA WHERE FL_SITUACAO = " & 0 & ") " & _
                       "AS SEFIP_HISTORICO_COMPETENCIA  " & _
                       "WHERE dt_Atualizacao IS NULL " & _
                       "and CAST(CAST(NR_MES_COMPETENCIA AS VARCHAR(2)) + '/01/'+ CAST(NR_ANO_COMPETENCIA AS VARCHAR(4)) AS DATETIME) < " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)

                rst = New clsContainer
                Call carregaSQL_GPEmpresa(sSQL, rst)

                If (rst.Count > 0) Then
                    ' For a row with month 2, year 2024 and retificadora 1, the message becomes "A
                    ' competência 02/2024 Retificadora 1 está gerada e não foi atualizada.";
                    ' retificadora 0 leaves out the middle part.
                    parMensagemErro = "A competência " & VB6Methods.Format6(rst.FieldByName("nr_mes_competencia").AsString, "00") & "/" & VB6Methods.Format6(rst.FieldByName("nr_ano_competencia").AsString, "0000")
                    If (rst.FieldByName("nr_retificadora").AsInteger > 0) Then
                        parMensagemErro = parMensagemErro & " Retificadora " & rst.FieldByName("nr_retificadora").AsString
                    End If
                    parMensagemErro = parMensagemErro & " está gerada e não foi atualizada."

                Else
                    funExisteCompetenciaParaAtualizar = False
                End If

            End If
        End If

        rst = Nothing

        Exit Function

Trata:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    'Controle de Republicações de Rotina (Retroativo)
    Private Function funIdHabilitaExcluiCompetenciaSEFIP() As Boolean

        Dim rst As New clsContainer
        Dim sSQL As String
        Dim Resultado As Boolean


        On Error GoTo Trata

        ' The result stays False unless one of two cases holds. Either the chosen competence is
        ' the newest history row and lies on glbDtRef or the month before it, or it is the
        ' second-newest row while the newest is closed.
        funIdHabilitaExcluiCompetenciaSEFIP = False

        'Começo validando os registros com a competência escolhida
        sSQL = "SELECT TOP 2 " & _
               "   Nr_ano_competencia," & _
               "   Nr_mes_competencia," & _
               "   Fl_competencia_13," & _
               "   Nr_retificadora," & _
               "   Dt_atualizacao," & _
               "   Fl_situacao" & _
               " FROM" & _
               "   Sefip_historico_competencia" & _
               " ORDER  BY" & _
               "   Nr_ano_competencia DESC, " & _
               "   Nr_mes_competencia DESC," & _
               "   Fl_competencia_13 DESC," & _
               "   Nr_retificadora  DESC  "

        ' The checks below need only the two newest rows, ordered descending by year, month, 13th
        ' flag and retificadora.
        rst = New clsContainer
        Call carregaSQL_GPEmpresa(sSQL, rst)

        'Inicio a leitura
        rst.MoveFirst()

        If Not rst.EOF Then
            ' Year comes from the last four characters and month from the first two of the MM/yyyy
            ' text. Implicit conversion lets them be compared with the integer columns.
            If Strings.Right(Me.mskdtCompetencia.FormattedText, 4) = rst.FieldByName("nr_ano_Competencia").AsInteger And _
               Strings.Left(Me.mskdtCompetencia.FormattedText, 2) = rst.FieldByName("Nr_mes_competencia").AsInteger And _
               Me.chkCompetencia13.Value = rst.FieldByName("Fl_competencia_13").AsInteger And _
               Val(Me.mskNrRetificadora.Text) = rst.FieldByName("nr_retificadora").AsInteger Then

                'Corresponde a primeira competencia com a data de referência da competência escolhida.
                If VB6Methods.CDate6("01/" & Me.mskdtCompetencia.FormattedText) = VB6Methods.CDate6(glbDtRef) Then
                    Resultado = True
                ElseIf VB6Methods.CDate6("01/" & Me.mskdtCompetencia.FormattedText) = VB6Methods.CDate6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef)) Then
                    ' Reached when the chosen competence is one month before glbDtRef. For
                    ' example, chosen "05/2023" with glbDtRef in June 2023 gives 01/05/2023 on
                    ' both sides.
                    Resultado = True
                    'a competencia escolhida não é a competencia anterior a posicionada minhas regras não validam, 
                    'pode excluir ou não estar preparada para excluir
                End If

            Else

                ' When the newest row is closed (Fl_situacao 1), the chosen competence may instead
                ' be the second-newest row, tested with the same four comparisons.
                If rst.FieldByName("Fl_situacao").AsInteger = 1 Then
                    'Eu sei que a competencia escolhida não foi gerada por ela possuir uma data de referência menor que a data de 
                    'referência posicionada e a que está fechada vai ser a última gerada
                    rst.MoveNext()

                    If Not rst.EOF Then
                        If Strings.Right(Me.mskdtCompetencia.FormattedText, 4) = rst.FieldByName("nr_ano_Competencia").AsInteger And _
                        Strings.Left(Me.mskdtCompetencia.FormattedText, 2) = rst.FieldByName("Nr_mes_competencia").AsInteger And _
                        Me.chkCompetencia13.Value = rst.FieldByName("Fl_competencia_13").AsInteger And _
                        Val(Me.mskNrRetificadora.Text) = rst.FieldByName("nr_retificadora").AsInteger Then
                            Resultado = True

                        End If
                    End If
                End If

            End If
        End If


        funIdHabilitaExcluiCompetenciaSEFIP = Resultado

        rst = Nothing

        Exit Function
Trata:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function


    ''' <summary>
    ''' Takes the employee and contract from the current snpFuncionario row rather than the two
    ''' parameters. It returns the uppercased, trimmed CdMovimentacaoFgts, or Nothing when either
    ''' query finds no row.
    ''' </summary>
    Public Function funLeituraTipoMovimentoRescisao(ByVal PcdMatricula As Integer, ByVal pSqContrato As Short) As String


        glbSQL = "SELECT TOP 1 cdDesligamento,NrMesesServico FROM HistoricoRescisao "
        glbSQL = glbSQL & " WHERE  HistoricoRescisao.cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND  HistoricoRescisao.sqContrato = " & snpFuncionario("Sqcontrato").Value

        Dim rs As DAORecordset
        supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rs)

        Dim rsDesligamento As DAORecordset

        If Not rs.EOF Then
            glbSQL = "SELECT TOP 1 CdMovimentacaoFgts FROM IntervaloDesligamento"
            glbSQL = glbSQL & " WHERE  cdDesligamento = " & rs("cdDesligamento").Value
            ' The two NOT conditions keep intervals whose minimum is at most, and maximum at
            ' least, the months of service, so both ends are inclusive. With 14 months, both a
            ' 12–24 and a 14–14 interval match, and TOP 1 takes the first returned.
            glbSQL = glbSQL & " and not vlmesesminimo > " & rs("NrMesesServico").Value
            glbSQL = glbSQL & " and not vlmesesmaximo < " & rs("NrMesesServico").Value

            supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rsDesligamento)

            If Not rsDesligamento.EOF Then
                funLeituraTipoMovimentoRescisao = UCase(Trim(rsDesligamento("CdMovimentacaoFgts").Value))
            End If

            ' Closed only here because rsDesligamento is opened only when a termination row
            ' exists.
            rsDesligamento.Close()
        End If

        rs.Close()

        rs = Nothing
        rsDesligamento = Nothing

    End Function

End Class
