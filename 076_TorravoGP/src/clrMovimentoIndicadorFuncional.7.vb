' Applies a staged work table of functional-indicator movements to the company database and prints
' position headings. GravaSeleciona reads every staged row in a fixed order. For each row it
' rewrites the employee's link in IndicadorFuncionalFuncionario and maintains open and closed
' periods in HistoricoIndicadorFuncional. parGrava decides whether rows are written (True) or
' removed (False). Covid19 rows first go through CriticasIndicadorCovid and may be skipped. The
' loop shares the recordsets snpMovimento and snpWork, glbDtRef and dadosSelecaoFuncionario, and
' its changes sit between supBeginTrans and supCommitTrans.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports GP.Dominio
Imports GP.Dominio.IndicadorFuncional
Imports GP.Dominio.IndicadorFuncional.TabelaDominio
Imports GP.Dominio.Enums

Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SUControlador

#Region " snpMovimento "

#End Region
    ''' <summary>
    ''' Prints a heading made of the code, " - " and the description, so 12 and "Analista" give "12
    ''' - Analista", passing "&lt;N&gt;" as the second argument. It then prints a line with no text
    ''' and resets glfQuebrouCargo to 0.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        ' glbSQL is a shared global used here only as a text buffer, so whatever SQL it held
        ' before is overwritten.
        glbSQL = parcdCargo & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")
        Call supImprimeLinha(Space(0))
        glfQuebrouCargo = 0

    End Sub

    ''' <summary>
    ''' Applies every row of the work table named by glfNomeTabela. With parGrava True it replaces
    ''' the indicator link and opens, renumbers, reopens or closes history periods. With False it
    ''' drops the link and deletes or closes the matching open period. It then calls
    ''' VerificaCriticasCOVID, commits, and resets the form.
    ''' </summary>
    Private Sub GravaSeleciona(ByVal parGrava As Boolean)

        Dim sql As String
        Dim dataCriticaCOVID As String
        ' Holds the parsed form of dataCriticaCOVID, used for the new period's start at 205 and
        ' the comparison at 321. The string form feeds DateAdd6 and the SQL date literals.
        Dim dtCriticaCOVID As Date
        Dim dtInicioFerias As String
        Dim dtSistema As String

        ' Every branch below overwrites this before use.
        dataCriticaCOVID = ""
        'Exclui resultados anteriores
        If snpMovimento IsNot Nothing Then Call snpMovimento.Close()

        sql = "Select * from " & glfNomeTabela
        ' This sort puts the rows for one matricula, contract and indicator together and in
        ' sequence order. It also decides which row is first, the one tested when the critical
        ' date is chosen.
        sql = sql & " ORDER BY cdMatricula,sqContrato,cdIndicador,nrSequencia"

        If Not supCreateRecordset(sql,
                                  snpRecordsetZERO,
                                  glbDatabaseWork,
                                  glbDataBaseWorkODBC,
                                  Recordset_DataBaseWork,
                                  glbPlataforma,
                                  snpMovimento) Then GoTo LabelErro

        ' An empty work table returns here, before the transaction, the output file and the form
        ' reset, so none of them happen.
        If snpMovimento.EOF Then
            Exit Sub
        End If

        ' Every delete, insert and update below runs inside this transaction and is committed
        ' together after the loop.
        supBeginTrans()

        ' The date is chosen once, from the first row in sort order, and is used for every row.
        ' Only a valid dtDe together with a first row of Covid19 selects the month start.
        If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) And snpMovimento("cdIndicador").Value = Enums.IndicadorFuncional.Covid19 Then

            ' Builds the first day of the dtDe month in month-first form. For example, a dtDe of
            ' 15/03/2021 gives "03/2021", then "01/03/2021", then "03/01/2021". The month-first
            ' form matches both ObterDateTime with EN_US and the # date literals in the SQL below.
            dtInicioFerias = VB6Methods.Format6(VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy"), "dd/mm/yyyy"), "mm/dd/yyyy")
            ' glbDtRef in the same month-first form.
            dtSistema = VB6Methods.Format6(glbDtRef, "mm/dd/yyyy")

            If ObterDateTime(dtInicioFerias, Enums.IndicardorFormatoData.EN_US) > ObterDateTime(dtInicioFerias, Enums.IndicardorFormatoData.EN_US) Then
                dataCriticaCOVID = dtSistema
            Else
                dataCriticaCOVID = dtInicioFerias
            End If

        Else

            ' Any other case uses the reference date glbDtRef as the critical date.
            dataCriticaCOVID = VB6Methods.Format6(glbDtRef, "mm/dd/yyyy")
        End If

        ' Parsed with EN_US because every candidate string above is month-first.
        dtCriticaCOVID = ObterDateTime(dataCriticaCOVID, Enums.IndicardorFormatoData.EN_US)


        ' File number 1 is opened in Output mode before the loop, which creates CriticaCOVID.txt
        ' in the company directory or empties an existing one.
        VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\CriticaCOVID.txt", OpenMode.Output)

        While Not snpMovimento.EOF

            If snpMovimento("cdIndicador").Value = Enums.IndicadorFuncional.Covid19 Then 'COVID-19

                ' A True result skips all remaining work for this row, including the link delete,
                ' the history changes and the filter cleanup at the end of the loop.
                If CriticasIndicadorCovid(snpMovimento("cdMatricula").Value, snpMovimento("Sqcontrato").Value, snpMovimento("cdIndicador").Value, dataCriticaCOVID, parGrava) Then
                    snpMovimento.MoveNext()
                    Continue While

                End If

            End If

            '******************************
            ' Deleta Indicador
            '******************************

            sql = "DELETE from IndicadorFuncionalFuncionario"
            ' This delete runs for every processed row in both modes and matches any nrSequencia.
            ' In write mode the INSERT that follows therefore replaces the link instead of adding
            ' a second one; in remove mode the link is simply gone.
            sql = sql & " WHERE (cdPessoa =" & snpMovimento("cdPessoa").Value
            sql = sql & " AND cdMatricula = " & snpMovimento("cdMatricula").Value
            sql = sql & " AND sqContrato = " & snpMovimento("Sqcontrato").Value & ")"
            sql = sql & " AND cdIndicador =" & snpMovimento("cdIndicador").Value

            If Not supCreateRecordset(sql,
                                      snpRecordsetZERO,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      Recordset_DataBaseEmpresa,
                                      glbPlataforma) Then GoTo LabelErro

            '******************************
            ' Insere Indicador em IndicadorFuncionalFuncionario
            '******************************

            If parGrava Then

                sql = "INSERT INTO IndicadorFuncionalFuncionario ("
                sql = sql & "cdPessoa, "
                sql = sql & "CdMatricula, "
                sql = sql & "SqContrato, "
                sql = sql & "cdIndicador, "
                sql = sql & "nrSequencia) "
                sql = sql & "VALUES ("
                ' The field values are converted before concatenation. A non-numeric value, or a
                ' contract number outside the Short range, raises a conversion error instead of
                ' producing SQL.
                sql = sql & CDbl(snpMovimento("cdPessoa").Value)
                sql = sql & ", " & CInt(snpMovimento("cdMatricula").Value)
                sql = sql & ", " & CShort(snpMovimento("Sqcontrato").Value)
                sql = sql & ", " & snpMovimento("cdIndicador").Value
                sql = sql & ", " & snpMovimento("nrSequencia").Value
                sql = sql & ")"

                If Not supCreateRecordset(sql,
                                          snpRecordsetZERO,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          Recordset_DataBaseEmpresa,
                                          glbPlataforma) Then GoTo LabelErro

            End If

            '******************************
            ' Insere Indicador em HistoricoIndicadorFuncional
            '******************************

            If parGrava Then

                ' Looks for the open period (dtFim null) of this indicator, whatever its sequence
                ' number.
                sql = "SELECT cdMatricula, sqContrato, CdPessoa, cdIndicador, nrSequencia, dtInicio, dtFim FROM HistoricoIndicadorFuncional "
                sql = sql & " WHERE cdMatricula = " & CInt(snpMovimento("cdMatricula").Value)
                sql = sql & " AND sqContrato = " & CShort(snpMovimento("Sqcontrato").Value)
                sql = sql & " AND cdIndicador = " & snpMovimento("cdIndicador").Value
                sql = sql & " AND dtFim is null"

                If Not supCreateRecordset(sql,
                                          snpRecordsetZERO,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          Recordset_DataBaseWork,
                                          glbPlataforma,
                                          snpWork) Then GoTo LabelErro

                'Atualiza reg existente

                If Not snpWork.EOF Then

                    sql = "UPDATE HistoricoIndicadorFuncional SET "
                    ' An open period keeps its dtInicio, and only its nrSequencia changes to the
                    ' staged one. The WHERE clause uses the old sequence and dtInicio so that only
                    ' that single row is touched.
                    sql = sql & "nrSequencia = " & snpMovimento("nrSequencia").Value
                    sql = sql & " WHERE cdMatricula = " & snpWork("cdMatricula").Value
                    sql = sql & " AND sqContrato = " & snpWork("Sqcontrato").Value
                    sql = sql & " AND cdIndicador = " & snpWork("cdIndicador").Value
                    sql = sql & " AND nrSequencia = " & snpWork("nrSequencia").Value
                    sql = sql & " AND dtInicio = #" & VB6Methods.Format6(snpWork("dtInicio").value, "mm/dd/yyyy") & "#"
                    sql = sql & " AND dtFim is null"

                    If Not supCreateRecordset(sql,
                                              snpRecordsetZERO,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              Recordset_DataBaseEmpresa,
                                              glbPlataforma) Then GoTo LabelErro

                Else

                    '******************************
                    ' Insere Indicador em HistoricoIndicadorFuncional
                    '******************************

                    sql = "INSERT INTO HistoricoIndicadorFuncional ("
                    ' With no open period, a new one is inserted that starts on the critical date
                    ' and has dtFim null.
                    sql = sql & "CdPessoa, "
                    sql = sql & "CdMatricula, "
                    sql = sql & "SqContrato, "
                    sql = sql & "cdIndicador, "
                    sql = sql & "nrSequencia, "
                    sql = sql & "dtInicio, "
                    sql = sql & "dtFim) "
                    sql = sql & "VALUES ("
                    ' cdPessoa comes from the row only for Covid19. Other indicators use
                    ' glbCdPessoa.
                    If snpMovimento("cdIndicador").Value = Enums.IndicadorFuncional.Covid19 Then
                        sql = sql & CDbl(snpMovimento("cdPessoa").Value)
                    Else
                        sql = sql & glbCdPessoa
                    End If
                    sql = sql & ", " & CInt(snpMovimento("cdMatricula").Value)
                    sql = sql & ", " & CShort(snpMovimento("Sqcontrato").Value)
                    sql = sql & ", " & snpMovimento("cdIndicador").Value
                    sql = sql & ", " & snpMovimento("nrSequencia").Value
                    ' dtCriticaCOVID is written with the same month-first pattern the other date
                    ' literals use.
                    sql = sql & ", #" & dtCriticaCOVID.ToString("MM/dd/yyyy") & "#"
                    sql = sql & ", null"
                    sql = sql & ")"

                    If Not supCreateRecordset(sql,
                                              snpRecordsetZERO,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              Recordset_DataBaseEmpresa,
                                              glbPlataforma) Then GoTo LabelErro

                End If

                'verifica se ja existe registro de dtFim 
                snpWork.Close()
                ' Fetches the most recent period that started strictly before the critical date. A
                ' row starting exactly on it, such as one just inserted, is excluded by the "<"
                ' comparison.
                sql = "SELECT TOP 1 * FROM HistoricoIndicadorFuncional"
                sql = sql & " WHERE cdMatricula = " & CInt(snpMovimento("cdMatricula").Value)
                sql = sql & " AND sqContrato = " & CShort(snpMovimento("Sqcontrato").Value)
                sql = sql & " AND cdIndicador = " & snpMovimento("cdIndicador").Value
                sql = sql & " AND dtInicio < #" & VB6Methods.Format6(dataCriticaCOVID, "mm/dd/yyyy") & "#"
                sql = sql & " ORDER BY dtInicio DESC"

                If Not supCreateRecordset(sql,
                                         snpRecordsetZERO,
                                         glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC,
                                         Recordset_DataBaseWork,
                                         glbPlataforma,
                                         snpWork) Then GoTo LabelErro

                If Not snpWork.EOF Then

                    ' Same sequence: if that earlier period ended exactly the day before the
                    ' critical date, it is reopened and the row starting on the critical date is
                    ' deleted, merging two adjacent periods. For example, a critical date of
                    ' 03/01/2021 and an earlier dtFim of 02/28/2021 set dtFim to NULL and remove
                    ' the 03/01/2021 row.
                    If snpWork("nrSequencia").VALUE = snpMovimento("nrSequencia").VALUE Then

                        If Not IsNull(snpWork("dtFim").VALUE) Then
                            If snpWork("dtFim").VALUE = VB6VariantMethods.DateAdd6("d", -1, dataCriticaCOVID) Then

                                sql = "UPDATE HistoricoIndicadorFuncional SET "
                                sql = sql & "dtFim = NULL"
                                sql = sql & " WHERE cdMatricula = " & snpWork("cdMatricula").VALUE
                                sql = sql & " AND sqContrato = " & snpWork("Sqcontrato").VALUE
                                sql = sql & " AND cdIndicador = " & snpWork("cdIndicador").VALUE
                                sql = sql & " AND nrSequencia = " & snpWork("nrSequencia").VALUE
                                sql = sql & " AND dtInicio = #" & VB6Methods.Format6(snpWork("dtInicio").VALUE, "mm/dd/yyyy") & "#"

                                If Not supCreateRecordset(sql,
                                                          snpRecordsetZERO,
                                                          glbDataBaseEmpresa,
                                                          glbDatabaseEmpresaODBC,
                                                          Recordset_DataBaseEmpresa,
                                                          glbPlataforma) Then GoTo LabelErro

                                'Exclui registro de Historico lançado por erro - dataCriticaCovid
                                sql = "DELETE * FROM HistoricoIndicadorFuncional"
                                ' This delete matches on matricula, contract, indicator and start
                                ' date only, so a row of any sequence starting on the critical
                                ' date is removed.
                                sql = sql & " WHERE cdMatricula = " & snpWork("cdMatricula").VALUE
                                sql = sql & " AND sqContrato = " & snpWork("Sqcontrato").VALUE
                                sql = sql & " AND cdIndicador = " & snpWork("cdIndicador").VALUE
                                sql = sql & " AND dtInicio = #" & VB6Methods.Format6(dataCriticaCOVID, "mm/dd/yyyy") & "#"

                                If Not supCreateRecordset(sql,
                                                          snpRecordsetZERO,
                                                          glbDataBaseEmpresa,
                                                          glbDatabaseEmpresaODBC,
                                                          Recordset_DataBaseEmpresa,
                                                          glbPlataforma) Then GoTo LabelErro

                            End If

                        End If

                    ElseIf IsNull(snpWork("dtFim").VALUE) Or (Not IsNull(snpWork("dtFim").VALUE) AndAlso snpWork("dtFim").VALUE = VB6VariantMethods.DateAdd6("d", -1, dataCriticaCOVID)) Then

                        ' Reached when the earlier period has a different sequence and is either
                        ' open or already ends the day before the critical date. It is closed on
                        ' that day, so a critical date of 03/01/2021 writes dtFim 02/28/2021.
                        sql = "UPDATE HistoricoIndicadorFuncional SET "
                        sql = sql & "dtFim = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, dataCriticaCOVID), "mm/dd/yyyy") & "#"
                        sql = sql & " WHERE cdMatricula = " & snpWork("cdMatricula").VALUE
                        sql = sql & " AND sqContrato = " & snpWork("Sqcontrato").VALUE
                        sql = sql & " AND cdIndicador = " & snpWork("cdIndicador").VALUE
                        sql = sql & " AND nrSequencia = " & snpWork("nrSequencia").VALUE
                        sql = sql & " AND dtInicio = #" & VB6Methods.Format6(snpWork("dtInicio").VALUE, "mm/dd/yyyy") & "#"

                        If Not supCreateRecordset(sql,
                                                    snpRecordsetZERO,
                                                    glbDataBaseEmpresa,
                                                    glbDatabaseEmpresaODBC,
                                                    Recordset_DataBaseEmpresa,
                                                    glbPlataforma) Then GoTo LabelErro

                    End If

                End If

                ' Closes the second lookup so that snpWork can be reopened for the next row.
                snpWork.Close()

            Else

                '******************************
                ' Deleta Indicador em HistoricoIndicadorFuncional
                '******************************

                sql = "SELECT * FROM HistoricoIndicadorFuncional "
                ' Remove mode considers only the open period with this row's exact nrSequencia.
                sql = sql & " WHERE cdMatricula = " & CInt(snpMovimento("cdMatricula").Value)
                sql = sql & " AND sqContrato = " & CShort(snpMovimento("Sqcontrato").Value)
                sql = sql & " AND cdIndicador = " & snpMovimento("cdIndicador").Value
                sql = sql & " AND nrSequencia = " & snpMovimento("nrSequencia").Value
                sql = sql & " AND dtFim is null"

                If Not supCreateRecordset(sql,
                                          snpRecordsetZERO,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          Recordset_DataBaseWork,
                                          glbPlataforma,
                                          snpWork) Then GoTo LabelErro

                If Not snpWork.EOF Then

                    ' A period that began on the critical date itself is deleted outright; an
                    ' older open period is closed instead, so its earlier history is kept.
                    If snpWork("dtInicio").VALUE = dtCriticaCOVID Then

                        sql = "DELETE from HistoricoIndicadorFuncional"
                        sql = sql & " WHERE (cdPessoa =" & snpWork("cdPessoa").VALUE
                        sql = sql & " AND cdMatricula = " & snpWork("cdMatricula").VALUE
                        sql = sql & " AND sqContrato = " & snpWork("Sqcontrato").VALUE & ")"
                        sql = sql & " AND cdIndicador =" & snpWork("cdIndicador").VALUE
                        sql = sql & " AND nrSequencia = " & snpWork("nrSequencia").VALUE
                        sql = sql & " AND dtInicio = #" & VB6Methods.Format6(snpWork("dtInicio").VALUE, "mm/dd/yyyy") & "#"
                        sql = sql & " AND dtFim IS NULL"

                        If Not supCreateRecordset(sql,
                                                  snpRecordsetZERO,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  Recordset_DataBaseEmpresa,
                                                  glbPlataforma) Then GoTo LabelErro

                    Else

                        sql = "UPDATE HistoricoIndicadorFuncional SET "
                        ' The closing date comes from glbDtRef, not the critical date, so a
                        ' glbDtRef of 04/15/2021 gives dtFim 04/14/2021.
                        sql = sql & "dtFim = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy") & "#"
                        sql = sql & " WHERE cdMatricula = " & snpWork("cdMatricula").VALUE
                        sql = sql & " AND sqContrato = " & snpWork("Sqcontrato").VALUE
                        sql = sql & " AND cdIndicador = " & snpWork("cdIndicador").VALUE
                        sql = sql & " AND nrSequencia = " & snpWork("nrSequencia").VALUE
                        sql = sql & " AND dtInicio = #" & VB6Methods.Format6(snpWork("dtInicio").VALUE, "mm/dd/yyyy") & "#"

                        If Not supCreateRecordset(sql,
                                                  snpRecordsetZERO,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  Recordset_DataBaseEmpresa,
                                                  glbPlataforma) Then GoTo LabelErro
                    End If

                End If

            End If

            'Deleta filtro gerado para evidenciar os servidores criticados
            Call DeletaFiltroResultadoCod(CInt(snpMovimento("cdMatricula").Value), CShort(snpMovimento("Sqcontrato").Value), 46)

            ' Rows reach this point only after every step has run; rows skipped by the Covid check
            ' advance earlier in the loop.
            snpMovimento.MoveNext()

        End While

        ' Called once, after all rows are processed and before the commit.
        Call VerificaCriticasCOVID()
        supCommitTrans()

        ' After a successful commit the work recordset is closed, the mouse pointer is restored
        ' and Limpa_form resets the form.
        If snpMovimento IsNot Nothing Then Call snpMovimento.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call Limpa_form()

        Exit Sub

' Reached from any supCreateRecordset call that returns False, both in the initial read and inside
' the loop.
LabelErro:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Closes the work recordset before the error is classified.
        snpMovimento.Close()

        ' supVerificaErro decides what happens next. A result of 1 resumes, and 2 clears the form
        ' through supLimpaForm and exits. Any other value falls out of the Select and the method
        ' ends.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me.Form)

                Exit Sub

        End Select

    End Sub

End Class
