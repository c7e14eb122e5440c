' Rebuilds the service-time band history of one employee contract, the one given by cdMatricula
' and sqContrato in glfParametros, and carries its old concession and payment records over to the
' rebuilt periods. zzzTempoServicoAtualiza first copies that contract's rows of the three history
' tables into work tables named by time of day, then deletes them from the live tables. It then
' calls clsHistoricoTSApuracao.AtualizaHistoricoFaixaTempo once per MovimentoFaixaTempo row. A
' merge pass walks the HistoricoFaixaTempo rows found afterwards band by band and pairs them by
' position with the saved concession and payment rows. It reinserts those rows under the new
' period dates and passes a message to zzzCritica whenever a record moves to another period or has
' no period left, while zzzTextoSQL quotes text values for the concatenated SQL.
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsFuncionario

    ''' <summary>
    ''' Returns True only when every step up to and including the final drop of the work tables
    ''' succeeds; the result is set False first, so each Exit Function along the way reports
    ''' failure. The order matters: snapshots are taken before the deletes, and the merge reads
    ''' those snapshots after the rebuild.
    ''' </summary>
    Private Function zzzTempoServicoAtualiza() As Boolean

        Dim sql As String
        ' avso holds the cdFaixa of the band being merged; starting at 0 makes the first
        ' HistoricoFaixaTempo row count as a new band unless its cdFaixa is itself 0.
        Dim avso As Short
        Dim avs0 As String
        Dim avsn As String
        Dim n As Short
        ' avln becomes True when the history row just handled is the last one of its band.
        Dim avln As Boolean
        Dim sHistoricoFaixaTempo As String
        Dim sHistoricoFaixaTempoConcessao As String
        Dim sHistoricoFaixaTempoPagto As String
        Dim sncWork As DAORecordset
        ' avs3 walks the HistoricoFaixaTempo rows read back after the rebuild, avs4 the saved
        ' concession rows and avs5 the saved payment rows of avs3's current band.
        Dim avs3 As DAORecordset
        Dim avs4 As DAORecordset
        Dim avs5 As DAORecordset
        Dim avHistoricoTSApuracao As clsHistoricoTSApuracao

        avs0 = ""
        avsn = ""
        sHistoricoFaixaTempo = ""
        ' The suffix is the Timer6 value formatted to six zero-padded digits, so each work table
        ' name is keyed to the time of day the copy was made.
        sHistoricoFaixaTempoConcessao = "Work17HFTConcessao" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        sHistoricoFaixaTempoPagto = ""
        avHistoricoTSApuracao = New clsHistoricoTSApuracao

        zzzTempoServicoAtualiza = False

        ' Platform 3 copies with CREATE TABLE ... AS SELECT and every other platform with SELECT
        ' ... INTO; the WHERE clause appended next fits the SELECT in both forms, so the copy
        ' holds only this employee contract's rows.
        If glbPlataforma = 3 Then
            sql = "CREATE TABLE " & sHistoricoFaixaTempoConcessao & " AS SELECT * FROM HistoricoFaixaTempoConcessao"
        Else
            sql = "SELECT * INTO " & sHistoricoFaixaTempoConcessao & " FROM HistoricoFaixaTempoConcessao"
        End If
        sql = sql & " WHERE cdMatricula =" & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato  =" & glfParametros("sqContrato")
        ' supCreateRecordset runs both queries and statements that return no rows; a False result
        ' stops the run.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Function

        sHistoricoFaixaTempoPagto = "Work17HFTPagamento" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        If glbPlataforma = 3 Then
            sql = "CREATE TABLE " & sHistoricoFaixaTempoPagto & " AS SELECT * FROM HistoricoFaixaTempoPagto"
        Else
            sql = "SELECT * INTO " & sHistoricoFaixaTempoPagto & " FROM HistoricoFaixaTempoPagto"
        End If
        sql = sql & " WHERE cdMatricula =" & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato  =" & glfParametros("sqContrato")
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Function

        sHistoricoFaixaTempo = "Work17HFT" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        If glbPlataforma = 3 Then
            sql = "CREATE TABLE " & sHistoricoFaixaTempo & " AS SELECT * FROM HistoricoFaixaTempo"
        Else
            sql = "SELECT * INTO " & sHistoricoFaixaTempo & " FROM HistoricoFaixaTempo"
        End If
        sql = sql & " WHERE cdMatricula =" & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato  =" & glfParametros("sqContrato")
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Function

        ' The live rows are deleted only after all three copies have succeeded; from here on the
        ' only copy of the old rows is in the work tables.
        sql = "DELETE FROM HistoricoFaixaTempo"
        sql = sql & " WHERE (cdMatricula = " & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato = " & glfParametros("sqContrato") & ")"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Function

        sql = "DELETE FROM HistoricoFaixaTempoConcessao"
        sql = sql & " WHERE (cdMatricula = " & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato = " & glfParametros("sqContrato") & ")"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Function

        sql = "DELETE FROM HistoricoFaixaTempoPagto"
        sql = sql & " WHERE (cdMatricula = " & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato = " & glfParametros("sqContrato") & ")"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Function

        sql = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.cdPessoa,"
        sql = sql & " Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdVinculoEmpregaticio, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho, Funcionario.dtAltFxaTpo"
        ' Lotacao is joined only through CdLocal, so an employee whose CdLocal has no Lotacao row
        ' returns no record and the function stops with False.
        sql = sql & " FROM Funcionario , Pessoa , Lotacao"
        sql = sql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        sql = sql & " AND (Funcionario.cdMatricula = " & glfParametros("cdMatricula")
        sql = sql & " AND Funcionario.sqContrato = " & glfParametros("sqContrato") & ")"
        sql = sql & " AND Funcionario.CdLocal = Lotacao.cdLocal"

        'Cria um Record Set para operação...
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, sncFuncionario) Then Exit Function

        ' A missing employee ends the run with False even though the deletes above have already
        ' run.
        If sncFuncionario.EOF Then
            sncFuncionario.Close()
            Exit Function
        End If

        ' glcDataCalculo is set to the payroll date before the rebuild calls below.
        glcDataCalculo = glfDataFolha

        ' Movements come joined to their FaixaTempo row so that each one carries its band's
        ' inCriterioInicio; ordering is by band.
        sql = "SELECT MovimentoFaixaTempo.*, FaixaTempo.inCriterioInicio FROM MovimentoFaixaTempo"
        sql = sql & " INNER JOIN FaixaTempo ON (FaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa) "
        sql = sql & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato = " & glfParametros("sqContrato")
        sql = sql & " ORDER BY MovimentoFaixaTempo.cdFaixa"

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, sncWork) Then
            sncFuncionario.Close()
            Exit Function
        End If

        While Not sncWork.EOF

            ' With inCriterioInicio "A", a movement whose start equals the dtAdmissao parameter is
            ' passed on starting at dtAdmissaoNova, while a movement with any other start keeps
            ' its own dtInicioMovto; other criteria always keep dtInicioMovto.
            If sncWork("inCriterioInicio").Value = "A" Then
                If sncWork("dtInicioMovto").Value = glfParametros("dtAdmissao") Then
                    avsn = glfParametros("dtAdmissaoNova")
                Else
                    avsn = CStr(sncWork("dtInicioMovto").Value)
                End If
            Else
                avsn = CStr(sncWork("dtInicioMovto").Value)
            End If

            ' Each movement gets its own new clsHistoricoTSApuracao instance.
            avHistoricoTSApuracao = New clsHistoricoTSApuracao
            n = sncWork("cdFaixa").Value
            ' End dates that are not valid dates, such as Null, are passed as empty strings; the
            ' last two arguments are always False and 0.
            avHistoricoTSApuracao.AtualizaHistoricoFaixaTempo(n, avsn, If(VB6Methods.IsDate6(sncWork("dtFimApuracao").Value), sncWork("dtFimApuracao").Value, ""), If(VB6Methods.IsDate6(sncWork("dtFimMovto").Value), sncWork("dtFimMovto").Value, ""), False, 0)

            sncWork.MoveNext()

        End While

        sncWork.Close()

        ' sncFuncionario is a class field; it stays open on the employee's row through the whole
        ' rebuild loop and is closed only now.
        sncFuncionario.Close()

        'Abre o recordset da tabela HistoricoFaixa...
        sql = "SELECT * FROM HistoricoFaixaTempo "
        sql = sql & " WHERE (cdMatricula = " & glfParametros("cdMatricula")
        sql = sql & " AND sqContrato = " & glfParametros("sqContrato") & ")"
        sql = sql & " ORDER BY cdFaixa,dtInicioPeriodo"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, avs3) Then
            avs4.Close()
            Exit Function
        End If

        avso = 0

        ' Each pass handles one new period. On a band change, avs4 and avs5 are reopened on that
        ' band's saved rows; otherwise both advance by one, so the k-th period of a band is paired
        ' with the k-th saved concession and the k-th saved payment. For example, with periods P1
        ' and P2 and saved concessions C1, C2 and C3, P1 gets C1, P2 gets C2, and C3 is reported
        ' as excluded at the band's end.
        While Not avs3.EOF

            'Compara com o ultimo registro...
            If avso <> avs3("cdFaixa").Value Then

                'Copia o registro corrente...
                avso = avs3("cdFaixa").Value

                'Fecha o recordset da Workfile
                If Not avs4 Is Nothing Then
                    avs4.Close()
                End If

                'Abre o recordset da Workfile...
                sql = "SELECT * FROM " & sHistoricoFaixaTempoConcessao
                ' The work table already holds only this employee contract's rows, so filtering by
                ' cdFaixa alone is enough.
                sql = sql & " WHERE cdFaixa = " & avs3("cdFaixa").Value
                sql = sql & " ORDER BY dtInicioPeriodo"
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, avs4) Then
                    zzzTempoServicoAtualiza = False
                    avs3.Close()
                    Exit Function
                End If

                If Not avs5 Is Nothing Then
                    avs5.Close()
                End If

                sql = "SELECT * FROM " & sHistoricoFaixaTempoPagto
                sql = sql & " WHERE cdFaixa = " & avs3("cdFaixa").Value
                sql = sql & " ORDER BY dtInicioPeriodo"
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, avs5) Then
                    zzzTempoServicoAtualiza = False
                    avs3.Close()
                    Exit Function
                End If

            Else

                ' When a band has fewer saved rows than periods, the cursor stays at EOF and the
                ' later periods get no carried-over record.
                If Not avs4.EOF Then
                    avs4.MoveNext()
                End If

                If Not avs5.EOF Then
                    avs5.MoveNext()
                End If

            End If

            ' The saved concession is reinserted under the new period's dtInicioPeriodo and keeps
            ' its own concession dates, day count and flags.
            If Not avs4.EOF Then

                sql = "INSERT INTO HISTORICOFAIXATEMPOCONCESSAO"
                sql = sql & " (cdMatricula"
                sql = sql & " ,sqContrato"
                sql = sql & " ,cdFaixa"
                sql = sql & " ,dtInicioPeriodo"
                sql = sql & " ,dtInicioConcessao"
                sql = sql & " ,nrDiasConcedidos"
                sql = sql & " ,dtFimConcessao"
                sql = sql & " ,inFormaConcessao"
                sql = sql & " ,inPagtoMedia"
                sql = sql & " ) Values ("
                sql = sql & glfParametros("cdMatricula")
                sql = sql & " ," & glfParametros("sqContrato")
                sql = sql & " ," & avs3("cdFaixa").Value
                ' Dates are written as #mm/dd/yyyy# literals, month first, whatever the locale.
                sql = sql & " ,#" & VB6Methods.Format6(avs3("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                sql = sql & " ,#" & VB6Methods.Format6(avs4("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
                sql = sql & " ," & avs4("nrDiasConcedidos").Value
                sql = sql & " ,#" & VB6Methods.Format6(avs4("dtFimConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
                sql = sql & " ,'" & zzzTextoSQL(avs4("inFormaConcessao").Value) & "'"
                sql = sql & " ,'" & zzzTextoSQL(avs4("inPagtoMedia").Value) & "'"
                sql = sql & ")"
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
                    zzzTempoServicoAtualiza = False
                    avs4.Close()
                    avs3.Close()
                    Exit Function
                End If

                'Atualiza o Tempo de Servico...
                If avs4("dtInicioPeriodo").Value <> avs3("dtInicioPeriodo").Value Then

                    avs0 = "Tempo De Serviço: Histórico de concessão remanejado, Faixa: " & avs4("cdFaixa").Value
                    avs0 = avs0 & " Período: " & avs4("dtInicioPeriodo").Value
                    avs0 = avs0 & " para " & avs3("dtInicioPeriodo").Value
                    avs0 = avs0 & " Concedido: " & avs4("dtInicioConcessao").Value

                    ' A False return from zzzCritica aborts the whole update with False, and the
                    ' rows inserted so far remain.
                    If Not zzzCritica(avs0, False) Then
                        avs4.Close()
                        avs5.Close()
                        avs3.Close()
                        Exit Function
                    End If
                End If

                'Atualiza HistoricoFaixaTempo...
                sql = "UPDATE HistoricoFaixaTempo"
                sql = sql & " SET nrDiasConcedidos = " & avs4("nrDiasConcedidos").Value
                sql = sql & " WHERE cdMatricula = " & avs3("cdMatricula").Value
                sql = sql & " AND sqContrato = " & avs3("sqContrato").Value
                sql = sql & " AND cdFaixa = " & avs3("cdFaixa").Value
                sql = sql & " AND dtInicioPeriodo = #" & VB6Methods.Format6(avs3("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
                    zzzTempoServicoAtualiza = False
                    avs4.Close()
                    avs5.Close()
                    avs3.Close()
                    Exit Function
                End If

            End If

            ' The saved payment is reinserted under the new period start and keeps its own
            ' concession and payment dates.
            If Not avs5.EOF Then

                sql = "INSERT INTO HISTORICOFAIXATEMPOPAGTO"
                sql = sql & " (cdMatricula"
                sql = sql & ",sqContrato"
                sql = sql & ",cdFaixa"
                sql = sql & ",dtInicioPeriodo"
                sql = sql & ",dtInicioConcessao"
                sql = sql & ",nrSequencia"
                sql = sql & ",nrDiasConcedidos"
                sql = sql & ",dtFimConcessao"
                sql = sql & ",inFormaConcessao"
                sql = sql & ",nrPortaria"
                sql = sql & ",dtInicioPgto"
                sql = sql & " )Values ("
                sql = sql & glfParametros("cdMatricula")
                sql = sql & "," & glfParametros("sqContrato")
                sql = sql & " ," & avs3("cdFaixa").Value
                sql = sql & " ,#" & VB6Methods.Format6(avs3("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                sql = sql & " ,#" & VB6Methods.Format6(avs5("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
                ' nrSequencia comes from the new history row, not from the saved payment.
                sql = sql & " ," & avs3("nrSequencia").Value
                sql = sql & " ," & avs5("nrDiasConcedidos").Value
                sql = sql & " ,#" & VB6Methods.Format6(avs5("dtFimConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
                sql = sql & " ,'" & zzzTextoSQL(avs5("inFormaConcessao").Value) & "'"
                sql = sql & " ,'" & zzzTextoSQL(avs5("nrPortaria").Value) & "'"
                sql = sql & " ,#" & VB6Methods.Format6(avs5("dtInicioPgto").Value, "mm/dd/yyyy", 0, 0) & "#"
                sql = sql & ")"
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
                    zzzTempoServicoAtualiza = False
                    avs4.Close()
                    avs5.Close()
                    avs3.Close()
                    Exit Function
                End If

                'Atualiza o Tempo de Servico...
                If avs5("dtInicioPeriodo").Value <> avs3("dtInicioPeriodo").Value Then

                    avs0 = "Tempo De Serviço: Pagamento remanejado, Faixa: " & avs5("cdFaixa").Value
                    avs0 = avs0 & " Período: " & avs5("dtInicioPeriodo").Value
                    avs0 = avs0 & " para " & avs3("dtInicioPeriodo").Value
                    avs0 = avs0 & " Concedido: " & avs5("dtInicioConcessao").Value

                    If Not zzzCritica(avs0, False) Then
                        avs4.Close()
                        avs5.Close()
                        avs3.Close()
                        Exit Function
                    End If
                End If
            End If

            ' The history cursor advances here, before the band-end test, so that test looks at
            ' the next row.
            If Not avs3.EOF Then
                avs3.MoveNext()
            End If

            'Caso existam outros registros no recordset da Workfile...
            On Error GoTo 0

            avln = False

            ' The current period is the band's last when no rows remain or the next row has
            ' another cdFaixa.
            If avs3.EOF Then
                avln = True
            Else
                If avso <> avs3("cdFaixa").Value Then
                    avln = True
                End If
            End If

            ' At a band's end, saved rows beyond the one just paired had no period left. Each
            ' cursor first steps past its paired row, and each remaining row is then reported as
            ' excluded; a cursor already at EOF reports nothing.
            If avln Then

                'Caso existam registros remanescentes no arquivo antigo, todos tiveram sua exclusão
                'assinaladada no novo arquivo...
                'Escreve se as Infos foram alteradas...
                If Not avs4 Is Nothing Then
                    If Not avs4.EOF Then
                        avs4.MoveNext()
                    End If

                    Do While Not avs4.EOF
                        avs0 = "Tempo De Serviço: Histórico de concessão excluído, Faixa: " & avs4("cdFaixa").Value
                        avs0 = avs0 & " Período: " & avs4("dtInicioPeriodo").Value
                        avs0 = avs0 & " Concedido: " & avs4("dtInicioConcessao").Value

                        If Not zzzCritica(avs0, False) Then
                            avs4.Close()
                            avs3.Close()
                            Exit Function
                        End If

                        avs4.MoveNext()

                    Loop

                End If

                If Not avs5 Is Nothing Then
                    If Not avs5.EOF Then
                        avs5.MoveNext()
                    End If
                    Do While Not avs5.EOF
                        avs0 = "Tempo De Serviço: Pagamento excluído, Faixa: " & avs5("cdFaixa").Value
                        avs0 = avs0 & " Período: " & avs5("dtInicioPeriodo").Value
                        avs0 = avs0 & " Concedido: " & avs5("dtInicioConcessao").Value

                        If Not zzzCritica(avs0, False) Then
                            avs5.Close()
                            avs3.Close()
                            Exit Function
                        End If

                        avs5.MoveNext()

                    Loop

                End If

            End If

        End While

        If Not avs4 Is Nothing Then
            avs4.Close()
        End If

        If Not avs5 Is Nothing Then
            avs5.Close()
        End If

        avs3.Close()

        'Apaga a Workfile...
        glbSQL = "Drop Table " & sHistoricoFaixaTempoConcessao
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
            zzzTempoServicoAtualiza = False
            Exit Function
        End If

        'Apaga a Workfile...
        glbSQL = "Drop Table " & sHistoricoFaixaTempoPagto
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
            zzzTempoServicoAtualiza = False
            Exit Function
        End If

        'Passou.
        zzzTempoServicoAtualiza = True

    End Function

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string, and each single quote is
    ''' doubled so the text can sit inside a quoted SQL literal; for example, d'agua becomes
    ''' d''agua.
    ''' </summary>
    Private Function zzzTextoSQL(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

End Class
