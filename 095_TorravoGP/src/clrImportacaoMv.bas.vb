' Helpers for the movement-import controller. They check whether a verba is a restitution code,
' fill the field-position grid for two fixed bank file layouts, and test whether an employee's
' leaves or absences in a month reach configured day limits. They also write and clear rows in a
' temporary import table. Every query is built in the shared glbSQL string and run through
' supCreateRecordset, against either the company database or the work database.
' funGravaFuncionariosBloqueio and funLimpaTabelaTemp both act on the table named by
' locNomeTabela.
Imports GP.DAO
Imports GARMETIX.GP.Utils
Imports VBLibrary
Imports VBLibrary.VB6
Imports SUControls
Imports SULibrary

Partial Public Class clrImportacaoMv
    Inherits SULibrary.SUControlador

   
    ''' <summary>
    ''' Returns True when at least one row of TIPO_RESTITUICAO_PGTO_IND has cdVerba as its
    ''' restitution verba; an empty result or a failed query gives False.
    ''' </summary>
    Private Function funVerbaRestPgtoIndevido(cdVerba As Short) As Boolean

        ' Set first so that the early exit on a failed query still returns False.
        funVerbaRestPgtoIndevido = False
        glbSQL = "Select trpi.* FROM TIPO_RESTITUICAO_PGTO_IND trpi "
        glbSQL = glbSQL & " WHERE trpi.CD_VERBA_RESTITUICAO = " & cdVerba

        Dim snpWork As DAORecordset

        If Not supCreateRecordset(glbSQL, RS_Sql_Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_Sql_ClienteServidor, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            funVerbaRestPgtoIndevido = True
        End If


    End Function

    ''' <summary>
    ''' pGrade = 1 empties the integration-file grid. Any other value writes rows 1 to 7 of
    ''' TabTabelaDBArquivo as (field number, start position, byte count) strings, where "0","0","0"
    ''' means the value is not read from the file.
    ''' </summary>
    Private Sub CarregaLayoutBanrisul(pGrade As Short)
        If pGrade = 1 Then
            ' ReDim to 0 keeps only index 0, so the upper bound given to Rows is 0 and the grid
            ' shows no data rows.
            ReDim TabArquivoIntegracao(0)
            glbQtdCampos = 11
            Me.tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
            Me.tgrArquivoIntegracao.RowIndex = 1
            Call tgrArquivoIntegracao.Refresh(0)
        Else
            ' 6 is the VB Yes answer. With Yes, the matricula takes 7 bytes from position 19 (19
            ' to 25) and the contract sequence the next 2 bytes (26 to 27). With No, the matricula
            ' starts at 21 and the contract is not read.
            If supFMsgBox("Considerar a Sequência de Contrato ?", vbYesNo + vbQuestion, 0) = 6 Then ' Sim
                ' Matricula       INT  a 3 19 7
                ' Número Contrato SMALL  a 3 26 2
                TabTabelaDBArquivo(1).nrCampoIntegracao = "3"
                TabTabelaDBArquivo(1).inPosicaoInicial = "19"
                TabTabelaDBArquivo(1).inQtdadeBytes = "7"
                TabTabelaDBArquivo(2).nrCampoIntegracao = "3"
                TabTabelaDBArquivo(2).inPosicaoInicial = "26"
                TabTabelaDBArquivo(2).inQtdadeBytes = "2"
            Else
                ' Matricula       INT  a 3 21 7
                ' Número Contrato SMALL  a 3  0 0
                TabTabelaDBArquivo(1).nrCampoIntegracao = "3"
                TabTabelaDBArquivo(1).inPosicaoInicial = "21"
                TabTabelaDBArquivo(1).inQtdadeBytes = "7"
                TabTabelaDBArquivo(2).nrCampoIntegracao = "3"
                TabTabelaDBArquivo(2).inPosicaoInicial = "0"
                TabTabelaDBArquivo(2).inQtdadeBytes = "0"
            End If
            ' Número da Verba
            ' Código Mvto  a  6  75 4
            TabTabelaDBArquivo(3).nrCampoIntegracao = "0"
            TabTabelaDBArquivo(3).inPosicaoInicial = "0"
            TabTabelaDBArquivo(3).inQtdadeBytes = "0"
            TabTabelaDBArquivo(4).nrCampoIntegracao = "6"
            TabTabelaDBArquivo(4).inPosicaoInicial = "75"
            TabTabelaDBArquivo(4).inQtdadeBytes = "4"
            ' Ciclo mês não obrigatório
            TabTabelaDBArquivo(5).nrCampoIntegracao = "0"
            TabTabelaDBArquivo(5).inPosicaoInicial = "0"
            TabTabelaDBArquivo(5).inQtdadeBytes = "0"
            ' Valor  a  9 106 15
            TabTabelaDBArquivo(6).nrCampoIntegracao = "9"
            TabTabelaDBArquivo(6).inPosicaoInicial = "106"
            TabTabelaDBArquivo(6).inQtdadeBytes = "15"
            TabTabelaDBArquivo(7).nrCampoIntegracao = "0"
            TabTabelaDBArquivo(7).inPosicaoInicial = "0"
            TabTabelaDBArquivo(7).inQtdadeBytes = "0"

            ' Redraws the DB grid so the new positions show before the user confirms them.
            Call tgrTabelaDB.Refresh(0)

        End If
    End Sub
    ''' <summary>
    ''' Same contract as the other layout loader. Here the matricula is always at 63, 7 bytes, and
    ''' the contract sequence at 70, 2 bytes, only when the user answers Yes. The movement code is
    ''' not read. The value is at 144, 9 bytes, and row 7 reads field 10, 11 bytes from position 52.
    ''' </summary>
    Private Sub CarregaLayoutBancoBrasil(pGrade As Short)
        If pGrade = 1 Then
            ReDim TabArquivoIntegracao(0)
            glbQtdCampos = 11
            Me.tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
            Me.tgrArquivoIntegracao.RowIndex = 1
            Call tgrArquivoIntegracao.Refresh(0)
        Else
            If supFMsgBox("Considerar a Sequência de Contrato ?", vbYesNo + vbQuestion, 0) = 6 Then ' Sim
                TabTabelaDBArquivo(1).nrCampoIntegracao = "3"
                TabTabelaDBArquivo(1).inPosicaoInicial = "63"
                TabTabelaDBArquivo(1).inQtdadeBytes = "7"
                TabTabelaDBArquivo(2).nrCampoIntegracao = "3"
                TabTabelaDBArquivo(2).inPosicaoInicial = "70"
                TabTabelaDBArquivo(2).inQtdadeBytes = "2"
            Else

                TabTabelaDBArquivo(1).nrCampoIntegracao = "3"
                TabTabelaDBArquivo(1).inPosicaoInicial = "63"
                TabTabelaDBArquivo(1).inQtdadeBytes = "7"
                ' On No, the field number is also zeroed here, unlike the other layout, which
                ' keeps field 3 with a zero position.
                TabTabelaDBArquivo(2).nrCampoIntegracao = "0"
                TabTabelaDBArquivo(2).inPosicaoInicial = "0"
                TabTabelaDBArquivo(2).inQtdadeBytes = "0"
            End If
            ' Número da Verba
            TabTabelaDBArquivo(3).nrCampoIntegracao = "0"
            TabTabelaDBArquivo(3).inPosicaoInicial = "0"
            TabTabelaDBArquivo(3).inQtdadeBytes = "0"
            'Código Mvto campo diferente para mesma verba
            TabTabelaDBArquivo(4).nrCampoIntegracao = "0"
            TabTabelaDBArquivo(4).inPosicaoInicial = "0"
            TabTabelaDBArquivo(4).inQtdadeBytes = "0"
            ' Ciclo mês não obrigatório
            TabTabelaDBArquivo(5).nrCampoIntegracao = "0"
            TabTabelaDBArquivo(5).inPosicaoInicial = "0"
            TabTabelaDBArquivo(5).inQtdadeBytes = "0"
            ' Valor 
            TabTabelaDBArquivo(6).nrCampoIntegracao = "9"
            TabTabelaDBArquivo(6).inPosicaoInicial = "144"
            TabTabelaDBArquivo(6).inQtdadeBytes = "9"
            TabTabelaDBArquivo(7).nrCampoIntegracao = "10"
            TabTabelaDBArquivo(7).inPosicaoInicial = "52"
            TabTabelaDBArquivo(7).inQtdadeBytes = "11"
            Call tgrTabelaDB.Refresh(0)
            ' Lets the form repaint the refreshed grid before control returns.
            VB6Methods.DoEvents6()

        End If
    End Sub
    ''' <summary>
    ''' For one matricula and contract, checks the leave reasons and then the absence types set up
    ''' for criticism code parCritica. For each one it counts the days of matching records inside
    ''' the window from parData to the end of its month. It returns a message for the first code
    ''' whose total reaches nrDias. If none reaches its limit, nothing is assigned and the result is
    ''' Nothing. A failed query returns ErrorToString().
    ''' </summary>
    Private Function CriticaAfastamentoFalta(ByVal parCritica As Short, parMatricula As Integer, parContrato As Short, parData As String) As String
        Dim snpWork As DAORecordset
        Dim snpWork1 As DAORecordset

        Dim vData1 As String
        Dim vData2 As String
        ' vData1 is parData itself, not the first of the month. vData2 is the last day of
        ' parData's month, built from day 01 of the same month plus one month minus one day. Both
        ' use mm/dd/yyyy for the #date# literals. A parData on the 10th of a 30-day month gives a
        ' window from the 10th to the 30th.
        vData1 = VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0)
        vData2 = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(parData, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0)

        Dim locTotal As Double
        Dim locData1 As String
        Dim locData2 As String
        locData1 = ""
        locData2 = ""

        glbSQL = "Select * from SequenciaImportacaoAfastamento"
        glbSQL = glbSQL & " Where cdCritica = " & parCritica
        glbSQL = glbSQL & " order by cdAfastamento"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_Sql_ClienteServidor, glbPlataforma, snpWork) Then
            CriticaAfastamentoFalta = ErrorToString()
            Exit Function
        End If

        ' Reasons are tried in cdAfastamento order, and the first one over its limit ends the
        ' search, so leaves always win over absences.
        Do Until snpWork.EOF
            glbSQL = "Select * from HistoricoAfastamento "
            glbSQL = glbSQL & " Where (HistoricoAfastamento.cdMatricula = " & parMatricula
            glbSQL = glbSQL & " And  HistoricoAfastamento.sqContrato = " & parContrato & ")"
            glbSQL = glbSQL & " And  HistoricoAfastamento.cdMotivoAfastamento = " & snpWork("cdAfastamento").Value
            glbSQL = glbSQL & " And ("
            ' Matches leaves that start in the window, end in the window, are still open (no end
            ' date), or start before and end after it.
            glbSQL = glbSQL & "    (HistoricoAfastamento.dtInicioAfastamento between #" & vData1 & "# And #" & vData2 & "#"
            glbSQL = glbSQL & " Or (HistoricoAfastamento.dtFimAfastamento between #" & vData1 & "# And #" & vData2 & "# Or HistoricoAfastamento.dtFimAfastamento Is null))"
            glbSQL = glbSQL & " Or  (HistoricoAfastamento.dtInicioAfastamento < #" & vData1 & "#"
            glbSQL = glbSQL & " And (HistoricoAfastamento.dtFimAfastamento > #" & vData2 & "# Or HistoricoAfastamento.dtFimAfastamento Is null))"
            glbSQL = glbSQL & " )"

            If Not supCreateRecordset(glbSQL, RS_Sql_Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_Sql_ClienteServidor, glbPlataforma, snpWork1) Then
                CriticaAfastamentoFalta = ErrorToString()
                Exit Function
            End If

            ' Reset for each reason, so days are compared per reason and never pooled across
            ' reasons.
            locTotal = 0
            Do Until snpWork1.EOF
                ' Each record is clipped to the window: a missing or earlier start counts from
                ' vData1, and a missing or later end counts to vData2. The yyyymmdd form makes the
                ' string comparison follow date order.
                If IsNull(snpWork1("dtInicioAfastamento").Value) Then
                    locData1 = vData1
                Else
                    locData1 = snpWork1("dtInicioAfastamento").Value
                    If VB6Methods.Format6(locData1, "yyyymmdd", 0, 0) < VB6Methods.Format6(vData1, "yyyymmdd", 0, 0) Then
                        locData1 = vData1
                    End If
                End If
                If IsNull(snpWork1("dtFimAfastamento").Value) Then
                    locData2 = vData2
                Else
                    locData2 = snpWork1("dtFimAfastamento").Value
                    If VB6Methods.Format6(locData2, "yyyymmdd", 0, 0) > VB6Methods.Format6(vData2, "yyyymmdd", 0, 0) Then
                        locData2 = vData2
                    End If
                End If
                ' Inclusive count: a leave clipped to the 10th through the 12th adds DateDiff 2 +
                ' 1 = 3 days.
                locTotal += VB6VariantMethods.DateDiff6("d", VB6Methods.Format6(locData1, "dd/mm/yyyy", 0, 0), VB6Methods.Format6(locData2, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                snpWork1.MoveNext()
            Loop
            snpWork1.Close()
            ' nrDias is the limit set for this reason in SequenciaImportacaoAfastamento.
            If locTotal >= snpWork("nrDias").Value Then
                CriticaAfastamentoFalta = snpWork("cdOcorrencia").Value & " por motivo Afastamento " & snpWork("cdAfastamento").Value & " - " & BuscaDescricao("MotivoAfastamento", CStr(snpWork("cdAfastamento").Value), "cdAfastamento", "dsAfastamento", "")
                ' Closes the outer recordset before the early return; the inner one was already
                ' closed.
                snpWork.Close()
                Exit Function
            End If

            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' Same walk for absence types, reading MovimentoFrequencia through cdAusencia. The SQL
        ' here does not match open records with a null dtFim, though the loop below still clips a
        ' null end to vData2.
        glbSQL = "Select * from SequenciaImportacaoFalta"
        glbSQL = glbSQL & " Where cdCritica = " & parCritica
        glbSQL = glbSQL & " order by cdFalta"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_Sql_ClienteServidor, glbPlataforma, snpWork) Then
            CriticaAfastamentoFalta = ErrorToString()
            Exit Function
        End If

        Do Until snpWork.EOF
            glbSQL = "Select * from MovimentoFrequencia "
            glbSQL = glbSQL & " Where (MovimentoFrequencia.cdMatricula = " & parMatricula
            glbSQL = glbSQL & " And  MovimentoFrequencia.sqContrato = " & parContrato & ")"
            glbSQL = glbSQL & " And  MovimentoFrequencia.cdAusencia = " & snpWork("cdFalta").Value
            glbSQL = glbSQL & " And ("
            glbSQL = glbSQL & "    (MovimentoFrequencia.dtInicio between #" & vData1 & "# And #" & vData2 & "#"
            glbSQL = glbSQL & " Or  MovimentoFrequencia.dtFim between #" & vData1 & "# And #" & vData2 & "#)"
            glbSQL = glbSQL & " Or  (MovimentoFrequencia.dtInicio < #" & vData1 & "#"
            glbSQL = glbSQL & " And  MovimentoFrequencia.dtFim > #" & vData2 & "#)"
            glbSQL = glbSQL & " )"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_Sql_ClienteServidor, glbPlataforma, snpWork1) Then
                CriticaAfastamentoFalta = ErrorToString()
                Exit Function
            End If

            locTotal = 0
            Do Until snpWork1.EOF
                If IsNull(snpWork1("dtInicio").Value) Then
                    locData1 = vData1
                Else
                    locData1 = snpWork1("dtInicio").Value
                    If VB6Methods.Format6(locData1, "yyyymmdd", 0, 0) < VB6Methods.Format6(vData1, "yyyymmdd", 0, 0) Then
                        locData1 = vData1
                    End If
                End If
                If IsNull(snpWork1("dtFim").Value) Then
                    locData2 = vData2
                Else
                    locData2 = snpWork1("dtFim").Value
                    If VB6Methods.Format6(locData2, "yyyymmdd", 0, 0) > VB6Methods.Format6(vData2, "yyyymmdd", 0, 0) Then
                        locData2 = vData2
                    End If
                End If
                locTotal += VB6VariantMethods.DateDiff6("d", VB6Methods.Format6(locData1, "dd/mm/yyyy", 0, 0), VB6Methods.Format6(locData2, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                snpWork1.MoveNext()
            Loop
            snpWork1.Close()
            ' The message combines cdOcorrencia, the absence code and its description from
            ' Ausencia.
            If locTotal >= snpWork("nrDias").Value Then
                CriticaAfastamentoFalta = snpWork("cdOcorrencia").Value & " por motivo Falta " & snpWork("cdFalta").Value & " - " & BuscaDescricao("Ausencia", CStr(snpWork("cdFalta").Value), "cdAusencia", "dsAusencia", "")
                snpWork.Close()
                Exit Function
            End If

            snpWork.MoveNext()
        Loop
        snpWork.Close()

    End Function

    'Inserção de valores de verbas não mapeadas para importar na folha de bloqueio codigo retirado do formulario F0500 para injetar na tabela temporária de importação, ver na funçao de geração de arquivo de importação.
    Public Function funGravaFuncionariosBloqueio(parcdMatricula As Integer, parsqContrato As Short, parcdVerba As Short, parcdPessoa As Double, parValorMvto As String) As Object

        Dim valorBloq

        On Error GoTo L0

        ' The value text is read as money. With a comma it is converted directly. With a dot, the
        ' integer part plus the two characters after the dot are joined and divided by 100, so
        ' "12.345" becomes 1234 / 100 = 12.34 and further digits are dropped. With neither, two
        ' implied decimals are assumed, so "1234" becomes 12.34.
        If InStr(parValorMvto, ",") > 0 Then

            valorBloq = supConverteNumeroFormatoAmericano(CDbl(parValorMvto))

        ElseIf InStr(parValorMvto, ".") > 0 Then

            valorBloq = supConverteNumeroFormatoAmericano(CDbl(Mid(parValorMvto, 1, InStr(parValorMvto, ".") - 1) & Mid(parValorMvto, InStr(parValorMvto, ".") + 1, 2)) / 100)

        Else
            valorBloq = supConverteNumeroFormatoAmericano(CDbl(parValorMvto) / 100)
        End If

        ' Adds one row to the temporary table in the work database. The value is concatenated
        ' after supConverteNumeroFormatoAmericano has formatted it.
        glbSQL = "Insert into " & locNomeTabela
        glbSQL = glbSQL & " (cdMatricula, sqContrato, cdVerba, cdPessoa, vlMvtoImportacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & parcdMatricula
        glbSQL = glbSQL & "," & parsqContrato
        glbSQL = glbSQL & "," & parcdVerba
        glbSQL = glbSQL & "," & parcdPessoa
        glbSQL = glbSQL & "," & valorBloq
        glbSQL = glbSQL & ")"

        ' On failure it rolls back and falls through into L0; on success it leaves before reaching
        ' the handler. The Object result is never assigned.
        If Not supCreateRecordset(glbSQL, RS_Sql_Padrao, glbDatabaseWork, glbDataBaseWorkODBC, RS_Update_SQL, glbPlataforma) Then
            supRollback()
        Else
            Exit Function
        End If

L0:
        ' supVerificaErro decides the outcome: 1 retries the failing statement, 2 clears the form,
        ' restores the pointer and exits, and any other value ends the function.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Deletes every row of the temporary table named by locNomeTabela in the work database, with
    ''' the same rollback and L0 handling as the insert.
    ''' </summary>
    Public Function funLimpaTabelaTemp() As Object

        On Error GoTo L0

        glbSQL = "delete from " & locNomeTabela
        If Not supCreateRecordset(glbSQL, RS_Sql_Padrao, glbDatabaseWork, glbDataBaseWorkODBC, RS_Update_SQL, glbPlataforma) Then
            supRollback()
        Else
            Exit Function
        End If

L0:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' True when at least one leave reason has inbloqueioMvtoAfast = 'S'. The result is a Boolean
    ''' inside an Object, and a failed query leaves it False.
    ''' </summary>
    Public Function funVerificaParAfastamento() As Object


        funVerificaParAfastamento = False

        glbSQL = "Select * from MotivoAfastamento"
        glbSQL = glbSQL & " Where inbloqueioMvtoAfast = 'S'"


        If Not supCreateRecordset(glbSQL, RS_Sql_Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_Sql_ClienteServidor, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then
            funVerificaParAfastamento = True
        End If
        snpWork.Close()

    End Function

    ''' <summary>
    ''' True when at least one absence type has inbloqueioMvtoFalta = 'S'; a failed query leaves it
    ''' False.
    ''' </summary>
    Public Function funVerificaParFalta() As Boolean


        funVerificaParFalta = False

        glbSQL = "Select * from Ausencia"
        glbSQL = glbSQL & " Where inbloqueioMvtoFalta = 'S'"


        If Not supCreateRecordset(glbSQL, RS_Sql_Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_Sql_ClienteServidor, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then
            funVerificaParFalta = True
        End If
        snpWork.Close()


    End Function


End Class
