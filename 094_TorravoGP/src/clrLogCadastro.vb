''' <summary>
''' Builds the change-history report for registration records stored in LogCadastro and controls the
''' form that filters and prints it. sbbButtonBar_Imprime creates a work table named by
''' glfNometabela, then calls funProcessaFuncionario once for each selected functionality. That
''' function walks the selected employees, copies their matching log rows into the work table and
''' moves a progress panel. The same method then checks ExisteDados and funPossuiValor and prints
''' each section through subGeraCabecalho and one of the subGeraDetalhe routines, which format rows
''' into the shared glfLinha buffer. Its Finally block drops the work tables and resets the screen.
''' The remaining handlers keep the user, date range and log-settings controls consistent, and
''' cmdCancelaProcesso_Click sets glfCancelaProcesso, which the employee loop polls between
''' employees.
''' </summary>
Public Class clrLogCadastro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Employee selection criteria shared with GPForms.frmSeleciona and modSELECAO.funSQLSelecao.
    ''' Form_Load seeds its date range and sort option, and funProcessaFuncionario reads its
    ''' organogram, filter flags and dates.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Print line buffer that every supMontaLinha call fills and every supImprimeLinha call
    ''' consumes. sbbButtonBar_Imprime sets it to 132 spaces before the report starts.
    ''' </summary>
    Private glfLinha As String = ""
    ''' <summary>
    ''' Set True by the detail routines each time they print an employee header line, and reset to
    ''' False for every employee in funProcessaFuncionario.
    ''' </summary>
    Private glfImprimiuNome As Boolean
    ''' <summary>
    ''' Either "Funcionario", meaning the real table is queried directly, or the generated name of a
    ''' per-run employee work table. The Finally of sbbButtonBar_Imprime deletes the work table only
    ''' when the name differs from "Funcionario".
    ''' </summary>
    Private glfTabelaWork As String = ""
    ''' <summary>
    ''' Progress-bar step per employee, computed as 100 divided by the employee count.
    ''' </summary>
    Private glfPercentual As Double
    ''' <summary>
    ''' Cancellation flag. cmdCancelaProcesso_Click sets it, sbbButtonBar_Imprime clears it before
    ''' each run, and the employee loop checks it at the top of every iteration.
    ''' </summary>
    Private glfCancelaProcesso As Boolean
    ''' <summary>
    ''' Name of the temporary work table that receives the copied log rows. It is generated in
    ''' sbbButtonBar_Imprime and must be set before CriaTabelaTemp, ExisteDados, funPossuiValor or
    ''' the detail routines run, because each of them builds its SQL from it.
    ''' </summary>
    Private glfNometabela As String = ""
    ''' <summary>
    ''' Matricula of the previously printed row. The detail routines compare against it to decide
    ''' when to print a new employee header, and each routine resets it to 0 before its loop.
    ''' </summary>
    Private glfCdMatriculaAnt As Integer
    ''' <summary>
    ''' Set once the employee work table has been built, so later calls to funProcessaFuncionario in
    ''' the same print run reuse it instead of creating another one.
    ''' </summary>
    Private glfCriouWork As Boolean
    ''' <summary>
    ''' Two-dimensional option table read by trgBrowse_Fetch, which takes the text at first index 1
    ''' for the requested row.
    ''' </summary>
    Private glfOpcoesMenu(,) As String
    ''' <summary>
    ''' One-character fixed string that Form_Load uses to save the selection's sort option before
    ''' forcing it to "N".
    ''' </summary>
    Private glfSalvaOpcaoClass As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(1)

    ''' <summary>
    ''' Employee recordset kept as a field so the Finally block in sbbButtonBar_Imprime can close
    ''' the last one that funProcessaFuncionario opened.
    ''' </summary>
    Private snpFuncionario As VBLibrary.DAORecordset

    ''' <summary>
    ''' Returns False when the work-table query cannot be opened, and otherwise True when the table
    ''' holds at least one row. The result is read before Finally closes the shared modComum.snpWork
    ''' recordset.
    ''' </summary>
    Public Function ExisteDados() As Boolean
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT " _
            & "* " _
            & "FROM " & glfNometabela, _
            0, _
            modComum.glbDatabaseWork, _
            modComum.glbDataBaseWorkODBC, _
            SULibrary.TipoRecordset.open_Dynaset, _
            SULibrary.modSUSQL.glbPlataforma, _
            modComum.snpWork) Then
            Return False
        Else
            Try
                ' EOF immediately after opening means the table is empty, so the result becomes
                ' False.
                ExisteDados = Not modComum.snpWork.EOF
            Finally
                ' modComum.snpWork is a module-level recordset that funPossuiValor also uses, so
                ' it is closed on every path before the method returns.
                modComum.snpWork.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same test as ExisteDados, narrowed to the rows whose cdTabela equals the given code.
    ''' sbbButtonBar_Imprime uses it to skip a section header when the section has no rows, for
    ''' example funPossuiValor(4) for Dependente.
    ''' </summary>
    Public Function funPossuiValor(ByVal parCdTabela As Short) As Boolean
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT " _
            & "* " _
            & "FROM " & glfNometabela _
            & " WHERE cdTabela = " & parCdTabela _
            , 0 _
            , modComum.glbDatabaseWork _
            , modComum.glbDataBaseWorkODBC _
            , SULibrary.TipoRecordset.open_Dynaset _
            , SULibrary.modSUSQL.glbPlataforma _
            , modComum.snpWork) Then
            Return False
        Else
            Try
                funPossuiValor = Not modComum.snpWork.EOF
            Finally
                modComum.snpWork.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Prints a blank line, the section title "Tabela &lt;name&gt;", another blank line, and then
    ''' the column captions. The caption columns 1, 14, 22, 33, 43, 58 and 92 are the same start
    ''' positions the detail routines use for their values, so any change here must be mirrored
    ''' there.
    ''' </summary>
    Private Sub subGeraCabecalho(ByVal parTabela As String)

        ' Printing with glfLinha before anything is placed in it outputs whatever the buffer
        ' currently holds, which gives a separator line ahead of the title.
        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Tabela " & parTabela, 30, "E", 1)
        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")

        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Usuário", 15, "E", 1)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Compet.", 7, "E", 14)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Data", 4, "E", 22)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Hora", 4, "E", 33)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Ação", 4, "E", 38)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Campo", 30, "E", 43)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Conteúdo Anterior", 25, "E", 58)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Conteúdo Atual", 26, "E", 92)
        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
    End Sub

    ''' <summary>
    ''' Same layout as subGeraCabecalho, except that the title reads "Exclusões na Tabela
    ''' &lt;name&gt;" in a 45-wide field.
    ''' </summary>
    Private Sub subGeraCabecalhoExclusao(ByVal parTabela As String)

        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Exclusões na Tabela " & parTabela, 45, "E", 1)
        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")

        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Usuário", 15, "E", 1)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Compet.", 7, "E", 14)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Data", 4, "E", 22)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Hora", 4, "E", 33)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Ação", 4, "E", 38)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Campo", 30, "E", 43)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Conteúdo Anterior", 25, "E", 58)
        SULibrary.modSUPRINT.supMontaLinha(glfLinha, "Conteúdo Atual", 26, "E", 92)
        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
    End Sub

    ''' <summary>
    ''' Prints every INC, ALT or EXC row in the work table for one table name, with long previous
    ''' and current contents wrapped across several printed lines. Rows are ordered by date, time,
    ''' employee name and action. An employee header is therefore printed whenever two consecutive
    ''' rows belong to different matriculas, so the same employee can appear more than once if their
    ''' changes are interleaved in time with other employees' changes.
    ''' </summary>
    Private Sub subGeraDetalheAlteracao(ByVal parTabela As String)
        Dim snpDetalhe As VBLibrary.DAORecordset
        Dim glfConteudoAnterior As String
        Dim pedacoAnterior As String
        Dim glfConteudoAtual As String
        Dim pedacoAtual As String
        Dim i As Short

        ' A 0 here guarantees that the first row always differs and gets a header.
        glfCdMatriculaAnt = 0

        ' supDuplicaAspas doubles the double quotes inside the table name so it fits the
        ' double-quoted literal in the filter.
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " _
            & "FROM " & glfNometabela _
            & " WHERE nmTabela = """ & SULibrary.modSULIB.supDuplicaAspas(parTabela) & """" _
            & " AND (dsAlteracao ='INC' OR dsAlteracao = 'ALT' OR dsAlteracao = 'EXC')" _
            & " ORDER BY " &
            " dtAlteracao" &
            " ,hrAlteracao" &
            " ,nmFuncionario" &
            " ,dsAlteracao", _
            0, _
            modComum.glbDatabaseWork, _
            modComum.glbDataBaseWorkODBC, _
            SULibrary.TipoRecordset.open_Dynaset, _
            SULibrary.modSUSQL.glbPlataforma, _
            snpDetalhe) Then
            Exit Sub
        End If
        Try
            If Not snpDetalhe.EOF Then
                Do While Not snpDetalhe.EOF
                    ' A header line is printed only when the matricula changes from the previous
                    ' row. It is surrounded by blank lines, so consecutive rows for the same
                    ' employee stay grouped under one header.
                    If glfCdMatriculaAnt <> snpDetalhe("cdMatricula").Value() Then
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        ' The format mask "@@@@@@-@" splits a seven-character matricula into six
                        ' characters, a dash and a final character, for example 1234567 becomes
                        ' "123456-7". The contract sequence and the employee name follow, as in
                        ' "123456-7/1 NAME".
                        SULibrary.modSUPRINT.supMontaLinha(glfLinha, _
                                                           (VBLibrary.VB6Methods.Format6(snpDetalhe("cdMatricula").Value, "@@@@@@-@") & "/" _
                                                            & snpDetalhe("sqContrato").Value & " " _
                                                            & snpDetalhe("nmFuncionario").Value
                                                           ), 60, "E", 1)
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        glfImprimiuNome = True
                    End If
                    ' The user column combines the code padded to three digits with the first
                    ' seven letters of the user name. For example, user 5 named ADMINISTRADOR
                    ' prints as "005-ADMINIS".
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("cdusuario").Value, "000") & "-" & Mid(snpDetalhe("NmUsuario").Value, 1, 7), 12, "E", 1)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("DtCompetencia").Value, "MM/YYYY"), 7, "E", 14)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("dtAlteracao").Value, "DD/MM/YYYY"), 10, "E", 22)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("HrAlteracao").Value, "HH:MM"), 5, "E", 33)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, snpDetalhe("dsAlteracao").Value, 4, "E", 39)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("nmCampo").Value, 1, 14), 14, "E", 43)

                    ' TrataNulo is called with "S", so a null previous value arrives as a string
                    ' before it is sliced.
                    glfConteudoAnterior = CStr(modComum.TrataNulo(snpDetalhe("dsConteudoAnterior").Value, "S"))

                    ' Splits the previous content into 34-character slices placed at column 58.
                    ' Each pass keeps the text from character 35 onward for the next slice, and
                    ' the loop stops once only blanks remain.
                    i = 0
                    Do
                        i = i + 1
                        pedacoAnterior = Mid(glfConteudoAnterior, 1, 34)
                        glfConteudoAnterior = Mid(glfConteudoAnterior, 35)

                        SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(pedacoAnterior, 1, 34), 34, "E", 58)

                        ' When both the original previous and current values are at most 40
                        ' characters, the line is left pending so the current value can be added
                        ' to the same printed line. Otherwise each slice is printed at once. For
                        ' example, an 80-character previous value prints slices 1-34, 35-68 and
                        ' 69-80 on three lines, and the current value then starts on a fresh line.
                        If VBLibrary.VB6Methods.Len6(snpDetalhe("dsConteudoAnterior").Value) <= 40 And VBLibrary.VB6Methods.Len6(snpDetalhe("dsConteudoAtual").Value) <= 40 Then
                        Else
                            SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        End If

                    Loop While Trim(glfConteudoAnterior) <> ""

                    ' The current content is wrapped in 40-character slices at column 93, and
                    ' every slice is printed, including the one that completes a pending
                    ' previous-value line.
                    glfConteudoAtual = CStr(modComum.TrataNulo(snpDetalhe("dsConteudoAtual").Value, "S"))
                    i = 0
                    Do
                        i = i + 1
                        pedacoAtual = Mid(glfConteudoAtual, 1, 40)
                        glfConteudoAtual = Mid(glfConteudoAtual, 41)
                        SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(pedacoAtual, 1, 40), 40, "E", 93)
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                    Loop While Trim(glfConteudoAtual) <> ""

                    ' Saves the matricula for the header comparison made on the next row.
                    glfCdMatriculaAnt = snpDetalhe("cdMatricula").Value
                    snpDetalhe.MoveNext()
                Loop
            End If
        Finally
            ' The recordset is closed on every path, including when a print call raises an error.
            snpDetalhe.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Dependent-table version of subGeraDetalheAlteracao. It uses the same filter and ordering but
    ''' prints each change on a single line, with no wrapping.
    ''' </summary>
    Private Sub subGeraDetalheAlteracaoDependente(ByVal parTabela As String)
        Dim snpDetalhe As VBLibrary.DAORecordset
        glfCdMatriculaAnt = 0
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT " _
                    & "* " _
                    & "FROM " & glfNometabela _
                    & " WHERE nmTabela = """ & SULibrary.modSULIB.supDuplicaAspas(parTabela) & """" _
                    & " AND (dsAlteracao ='INC' OR dsAlteracao = 'ALT' OR dsAlteracao = 'EXC')" _
                    & " ORDER BY " &
                    " dtAlteracao" &
                    " ,hrAlteracao" &
                    " ,nmFuncionario" &
                    " ,dsAlteracao", _
                    0, _
                    modComum.glbDatabaseWork, _
                    modComum.glbDataBaseWorkODBC, _
                    SULibrary.TipoRecordset.open_Dynaset, _
                    SULibrary.modSUSQL.glbPlataforma, _
                    snpDetalhe) Then
            Exit Sub
        End If
        Try
            If Not snpDetalhe.EOF Then
                Do While Not snpDetalhe.EOF
                    If glfCdMatriculaAnt <> snpDetalhe("cdMatricula").Value() Then
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        SULibrary.modSUPRINT.supMontaLinha(glfLinha, _
                                                           (VBLibrary.VB6Methods.Format6(snpDetalhe("cdMatricula").Value, "@@@@@@-@") & "/" _
                                                            & snpDetalhe("sqContrato").Value & " " _
                                                            & snpDetalhe("nmFuncionario").Value
                                                           ), 60, "E", 1)
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        glfImprimiuNome = True
                    End If
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("cdusuario").Value, "000") & "-" & Mid(snpDetalhe("NmUsuario").Value, 1, 7), 12, "E", 1)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("DtCompetencia").Value, "MM/YYYY"), 7, "E", 14)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("dtAlteracao").Value, "DD/MM/YYYY"), 10, "E", 22)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("HrAlteracao").Value, "HH:MM"), 5, "E", 33)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, snpDetalhe("dsAlteracao").Value, 4, "E", 39)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("nmCampo").Value, 1, 14), 14, "E", 43)
                    ' Previous and current contents are cut to their first 23 characters, even
                    ' though the field widths passed are 35 and 39, so long dependent values are
                    ' always shortened.
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("dsConteudoAnterior").Value, 1, 23), 35, "E", 58)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("dsConteudoAtual").Value, 1, 23), 39, "E", 92)
                    SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                    glfCdMatriculaAnt = snpDetalhe("cdMatricula").Value()

                    snpDetalhe.MoveNext()
                Loop
            End If
        Finally
            snpDetalhe.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Prints only the INC and ALT rows for one table name on single lines. Previous content is cut
    ''' to 35 characters and current content to 40.
    ''' </summary>
    Private Sub subGeraDetalheInclusao(ByVal parTabela As String)
        Dim snpDetalhe As VBLibrary.DAORecordset
        glfCdMatriculaAnt = 0

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT " _
                    & "* " _
                    & "FROM " & glfNometabela _
                    & " WHERE nmTabela = """ & SULibrary.modSULIB.supDuplicaAspas(parTabela) & """" _
                    & " AND (dsAlteracao = 'INC' OR dsAlteracao = 'ALT')" _
                    & " ORDER BY nmFuncionario, dsAlteracao" _
                    , 0 _
                    , modComum.glbDatabaseWork _
                    , modComum.glbDataBaseWorkODBC _
                    , SULibrary.TipoRecordset.open_Dynaset _
                    , SULibrary.modSUSQL.glbPlataforma _
                    , snpDetalhe) Then
            Exit Sub
        End If
        Try

            If Not snpDetalhe.EOF Then
                Do While Not snpDetalhe.EOF
                    If glfCdMatriculaAnt <> snpDetalhe("cdMatricula").Value() Then
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        SULibrary.modSUPRINT.supMontaLinha(glfLinha, _
                                                           (VBLibrary.VB6Methods.Format6(snpDetalhe("cdMatricula").Value, "@@@@@@-@") & "/" _
                                                            & snpDetalhe("sqContrato").Value & " " _
                                                            & snpDetalhe("nmFuncionario").Value
                                                           ), 60, "E", 1)
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        glfImprimiuNome = True
                    End If
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("cdusuario").Value, "000") & "-" & Mid(snpDetalhe("NmUsuario").Value, 1, 7), 12, "E", 1)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("DtCompetencia").Value, "MM/YYYY"), 7, "E", 14)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("dtAlteracao").Value, "DD/MM/YYYY"), 10, "E", 22)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("HrAlteracao").Value, "HH:MM"), 5, "E", 33)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, snpDetalhe("dsAlteracao").Value, 4, "E", 39)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("nmCampo").Value, 1, 14), 14, "E", 43)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("dsConteudoAnterior").Value, 1, 35), 35, "E", 58)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("dsConteudoAtual").Value, 1, 40), 40, "E", 92)
                    SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                    glfCdMatriculaAnt = snpDetalhe("cdMatricula").Value()

                    snpDetalhe.MoveNext()
                Loop
            End If
        Finally
            snpDetalhe.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Prints only the EXC rows for one table name, ordered by date and time. It uses the same
    ''' single-line layout and the same 35/40 truncation as subGeraDetalheInclusao.
    ''' </summary>
    Private Sub subGeraDetalheExclusao(ByVal parTabela As String)
        Dim snpDetalhe As VBLibrary.DAORecordset
        glfCdMatriculaAnt = 0
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT " _
            & "* " _
            & "FROM " & glfNometabela _
            & " WHERE nmTabela = """ & SULibrary.modSULIB.supDuplicaAspas(parTabela) & """" _
            & " AND dsAlteracao = 'EXC'" _
            & " ORDER BY DtAlteracao, HrAlteracao" _
            , 0 _
            , modComum.glbDatabaseWork _
            , modComum.glbDataBaseWorkODBC _
            , SULibrary.TipoRecordset.open_Dynaset _
            , SULibrary.modSUSQL.glbPlataforma _
            , snpDetalhe) Then
            Exit Sub
        End If
        Try
            If Not snpDetalhe.EOF Then
                Do While Not snpDetalhe.EOF
                    If glfCdMatriculaAnt <> snpDetalhe("cdMatricula").Value() Then
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        SULibrary.modSUPRINT.supMontaLinha(glfLinha, _
                                                           (VBLibrary.VB6Methods.Format6(snpDetalhe("cdMatricula").Value, "@@@@@@-@") & "/" _
                                                            & snpDetalhe("sqContrato").Value & " " _
                                                            & snpDetalhe("nmFuncionario").Value
                                                           ), 60, "E", 1)
                        SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                        glfImprimiuNome = True
                    End If
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("cdusuario").Value, "000") & "-" & Mid(snpDetalhe("NmUsuario").Value, 1, 7), 12, "E", 1)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("DtCompetencia").Value, "MM/YYYY"), 7, "E", 14)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("dtAlteracao").Value, "DD/MM/YYYY"), 10, "E", 22)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, VBLibrary.VB6Methods.Format6(snpDetalhe("HrAlteracao").Value, "HH:MM"), 5, "E", 33)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, snpDetalhe("dsAlteracao").Value, 4, "E", 39)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("nmCampo").Value, 1, 14), 14, "E", 43)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("dsConteudoAnterior").Value, 1, 35), 35, "E", 58)
                    SULibrary.modSUPRINT.supMontaLinha(glfLinha, Mid(snpDetalhe("dsConteudoAtual").Value, 1, 40), 40, "E", 92)
                    SULibrary.modSUPRINT.supImprimeLinha(glfLinha, "")
                    glfCdMatriculaAnt = snpDetalhe("cdMatricula").Value()

                    snpDetalhe.MoveNext()
                Loop
            End If
        Finally
            snpDetalhe.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the LogCadastro rows of one table code into the glfNometabela work table, one
    ''' selected employee at a time, while moving the progress panel. It returns False when the
    ''' employee query fails, when no employee matches, or when the user cancels before the first
    ''' employee is processed. Once an employee iteration starts, the result is True. For codes 1
    ''' and 3, when the selection's filter option is "T", it also copies EXC rows that are not tied
    ''' to the selected employees, taking matricula and contract from the log key.
    ''' </summary>
    Public Function funProcessaFuncionario(ByVal parTabela As Short) As Boolean

        Dim snpDetalhe As VBLibrary.DAORecordset
        Dim glfNmTabela As String
        Dim glfSQL As String

        glfTabelaWork = "Funcionario"

        ' A dedicated employee work table is built when the selection's end date falls in a
        ' different month from modComum.glbDtRef, or when the cedência or função flags are set,
        ' and only if one has not already been built in this print run.
        If Not glfCriouWork AndAlso (VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy") Or _
                dadosSelecaoFuncionario.inCedencia Or _
                dadosSelecaoFuncionario.inFuncao) Then
            ' The work table's name uses the Timer6 value padded to six digits, so a value of
            ' 45230 gives "Work045230".
            glfTabelaWork = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000")
            Call modGPLIB.subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            glfCriouWork = True
        End If

        ' Stays False if the method leaves before the employee loop starts, which makes
        ' sbbButtonBar_Imprime abort the run.
        funProcessaFuncionario = False

        ' Joins Funcionario, Pessoa and Lotacao for the chosen organogram and appends the extra
        ' conditions that funSQLSelecao produces. Rows are sorted by name when inOrdemClass is "A"
        ' and by matricula and contract otherwise. Form_Load forces that option to "N", so the
        ' matricula order applies unless the selection screen changes it.
        glfSQL = "SELECT " _
          & "Funcionario.cdMatricula" _
          & ",Funcionario.sqContrato" _
          & ",Funcionario.cdLocal" _
          & ",Funcionario.CdPessoa" _
          & ",CdCargo" _
          & ",DtAdmissao" _
          & ",DtRescisao" _
          & ",Pessoa.nmFuncionario" _
          & ",CdVinculoEmpregaticio" _
          & ",TpPagamento" _
          & ",CdEstadoCivil" _
          & ",DtNascimento" _
          & " FROM Funcionario, Pessoa, Lotacao" _
          & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa " _
          & " AND Lotacao.cdLocal = Funcionario.CdLocal " _
          & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma _
          & " " & modSELECAO.funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario) _
          & " ORDER BY " & IIf(dadosSelecaoFuncionario.inOrdemClass.Value = "A", _
                                                                  "Pessoa.nmFuncionario", _
                                                                  "Funcionario.cdMatricula" _
                                                                  & ", Funcionario.sqContrato")

        ' When a work table was built, subTabWorkFuncionarioSubstituicao rewrites the query so it
        ' reads from that table instead of Funcionario.
        If glfTabelaWork <> "Funcionario" Then
            glfSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(glfTabelaWork, glfSQL)
        End If

        ' Employees and LogCadastro are read from the company database, while the copies are
        ' written to the work database.
        If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL _
                 , 0 _
                 , modComum.glbDataBaseEmpresa _
                 , modComum.glbDatabaseEmpresaODBC _
                 , SULibrary.TipoRecordset.open_Dynaset _
                 , SULibrary.modSUSQL.glbPlataforma _
                 , snpFuncionario) Then
            Exit Function
        End If

        ' With no employees, the method returns False before the progress panel is shown.
        If snpFuncionario.EOF Then
            Exit Function
        End If

        ' For example, 200 employees give 0.5 per employee, so the bar reaches 100 after the last
        ' one.
        glfPercentual = 100 / snpFuncionario.RecordCount
        pnlAviso.FloodPercent = 0
        Dim glfTotal As Double = 0
        pnlAviso.FloodShowPct = True
        pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.flPercent
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        pnlAviso.FloodColor = Color.Blue
        pnlAviso.ForeColor = Color.Blue
        pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)

        ' Each iteration handles one employee: check for cancellation, query that employee's log
        ' rows, insert them, and then advance the progress bar.
        Do While Not snpFuncionario.EOF

            ' The flag is checked only between employees, so a cancel takes effect after the
            ' current employee's rows have been copied.
            If glfCancelaProcesso Then
                funProcessaFuncionario = False
                GoTo Final
            End If

            ' Becomes True as soon as any employee is reached, which tells the caller that the run
            ' proceeded.
            funProcessaFuncionario = True
            glfImprimiuNome = False

            ' The log key depends on the table code. Codes 1, 2 and 4 are keyed by cdPessoa, and
            ' every other code by "matricula contract" separated by a space. User code 0 or blank
            ' matches every user above 0. Date bounds are added only when the fields are filled.
            ' The two nmCampo values dtIncAltPNAFM and nmUsuarioPNAFM are excluded from the copy.
            glfSQL = "SELECT * " _
                & "FROM LogCadastro " _
                & "WHERE CdUsuario " _
                & IIf(Val(mskcdUsuario.Text) > 0, " = " & Val(mskcdUsuario.Text), " > 0") _
                    & IIf(Trim(mskDtInicialPesquisa.Text) <> "", " AND dtAlteracao >= '" & VBLibrary.VB6Methods.Format6(mskDtInicialPesquisa.FormattedText, "MM/DD/YYYY") & "'", "") _
                    & IIf(Trim(mskDtFinalPesquisa.Text) <> "", " AND dtAlteracao <= '" & VBLibrary.VB6Methods.Format6(mskDtFinalPesquisa.FormattedText, "MM/DD/YYYY") & "'", "") _
                    & " AND dsChaveTabela = '" & IIf(parTabela = 1 Or parTabela = 2 Or parTabela = 4, snpFuncionario("cdPessoa").Value, snpFuncionario("cdMatricula").Value & " " & snpFuncionario("sqContrato").Value) & "'" _
                    & " AND NOT(nmCampo = 'dtIncAltPNAFM' OR nmCampo = 'nmUsuarioPNAFM')" _
                    & " AND cdTabela = " & parTabela & " " _
                & "ORDER BY CdUsuario, cdTabela"

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL _
                    , 0 _
                    , modComum.glbDataBaseEmpresa _
                    , modComum.glbDatabaseEmpresaODBC _
                    , SULibrary.TipoRecordset.open_Dynaset _
                    , SULibrary.modSUSQL.glbPlataforma _
                    , snpDetalhe) Then
                Exit Function
            End If

            Try
                Do While Not snpDetalhe.EOF

                    ' Translates the table code into the nmTabela text stored in the work table.
                    ' The detail routines filter on that text, so it must match the names passed
                    ' from sbbButtonBar_Imprime, for example code 6 becomes PERIODOAQUISICAO.
                    If parTabela = 1 Or parTabela = 2 Then
                        glfNmTabela = "PESSOA"
                    ElseIf parTabela = 3 Then
                        glfNmTabela = "FUNCIONARIO"
                    ElseIf parTabela = 4 Then
                        glfNmTabela = "DEPENDENTE"
                    ElseIf parTabela = 5 Then
                        glfNmTabela = "BENEFICIARIO"
                    ElseIf parTabela = 6 Then
                        glfNmTabela = "PERIODOAQUISICAO"
                    ElseIf parTabela = 7 Then
                        glfNmTabela = "MOVIMENTOFIXO"
                    ElseIf parTabela = 8 Then
                        glfNmTabela = "MOVIMENTOVARIAVEL"
                    ElseIf parTabela = 9 Then
                        glfNmTabela = "MOVIMENTOAFASTAMENTO"
                    ElseIf parTabela = 10 Then
                        glfNmTabela = "MOVIMENTOFALTA"
                    ElseIf parTabela = 11 Then
                        glfNmTabela = "INDICADORFUNCIONAL"
                    ElseIf parTabela = 12 Then
                        glfNmTabela = "HISTORICOFAIXATEMPO"
                    End If

                    ' Insert template with numbered placeholders. {0} is the work table, {1} to
                    ' {3} come from the employee row, and {4} to {12} come from the log row. {13}
                    ' is the table name and {14} is the code. Text values go inside double quotes,
                    ' and dates and time go inside single quotes.
                    glfSQL = "INSERT INTO {0}" & vbCrLf & _
                       "                        (" & vbCrLf & _
                       "                            cdMatricula" & vbCrLf & _
                       "                            ,sqContrato" & vbCrLf & _
                       "                            ,nmFuncionario" & vbCrLf & _
                       "                            ,cdUsuario" & vbCrLf & _
                       "                            ,nmUsuario" & vbCrLf & _
                       "                            ,dtCompetencia" & vbCrLf & _
                       "                            ,dtAlteracao" & vbCrLf & _
                       "                            ,hrAlteracao" & vbCrLf & _
                       "                            ,dsAlteracao" & vbCrLf & _
                       "                            ,nmCampo" & vbCrLf & _
                       "                            ,dsConteudoAnterior" & vbCrLf & _
                       "                            ,dsConteudoAtual" & vbCrLf & _
                       "                            ,nmTabela" & vbCrLf & _
                       "                            ,cdTabela" & vbCrLf & _
                       "                        )" & vbCrLf & _
                       "                        VALUES " & vbCrLf & _
                       "                        (" & vbCrLf & _
                       "                            {1}" & vbCrLf & _
                       "                            ,{2}" & vbCrLf & _
                       "                            ,""{3}""" & vbCrLf & _
                       "                            ,{4}" & vbCrLf & _
                       "                            ,""{5}""" & vbCrLf & _
                       "                            ,'{6}'" & vbCrLf & _
                       "                            ,'{7}'" & vbCrLf & _
                       "                            ,'{8}'" & vbCrLf & _
                       "                            ,""{9}""" & vbCrLf & _
                       "                            ,""{10}""" & vbCrLf & _
                       "                            ,""{11}""" & vbCrLf & _
                       "                            ,""{12}""" & vbCrLf & _
                       "                            ,""{13}""" & vbCrLf & _
                       "                            ,{14}" & vbCrLf & _
                       "                        )"

                    ' Every text value passes through supDuplicaAspas before it is placed in the
                    ' quoted slots. Dates are written as mm/dd/yyyy and the time as HH:MM:SS. The
                    ' stored code for table 2 is collapsed to 1, so Pessoa rows from codes 1 and 2
                    ' land in the same section.
                    glfSQL = String.Format(glfSQL, glfNometabela, snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, SULibrary.modSULIB.supDuplicaAspas(snpFuncionario("nmFuncionario").Value), snpDetalhe("cdusuario").Value, SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("NmUsuario").Value), VBLibrary.VB6Methods.Format6(snpDetalhe("DtCompetencia").Value, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(snpDetalhe("dtAlteracao").Value, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(snpDetalhe("HrAlteracao").Value, "HH:MM:SS"), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("dsAlteracao").Value), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("nmCampo").Value), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("dsConteudoAnterior").Value), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("dsConteudoAtual").Value), SULibrary.modSULIB.supDuplicaAspas(glfNmTabela), IIf(parTabela = 1 Or parTabela = 2, 1, parTabela))

                    ' supCreateRecordset is used here to run an INSERT against the work database.
                    ' If it fails, the method returns straight away with its current result.
                    If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL _
                        , 0 _
                        , modComum.glbDatabaseWork _
                        , modComum.glbDataBaseWorkODBC _
                        , SULibrary.TipoRecordset.open_OptimisticBatch _
                        , SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Function
                    End If

                    ' Advances through the current employee's log rows. The inner Finally closes
                    ' this recordset before the next employee is handled.
                    snpDetalhe.MoveNext()
                Loop

            Finally
                snpDetalhe.Close()
            End Try

            ' DoEvents6 lets the form process events such as a click on cmdCancelaProcesso during
            ' this long loop. Without it, glfCancelaProcesso could not change mid-run.
            VBLibrary.VB6Methods.DoEvents6()
            glfTotal = glfTotal + 1
            pnlAviso.FloodPercent = (glfTotal * glfPercentual)

            ' Once more than half the employees are done, for example the 101st of 200, the text
            ' colour switches to the panel's background value.
            If glfTotal > (snpFuncionario.RecordCount / 2) Then pnlAviso.ForeColor = VBLibrary.VB6Support.FromOleColor6(8454143)

            snpFuncionario.MoveNext()
        Loop

        ' Only codes 1 and 3 reach this pass, and only when the selection's filter option is "T".
        ' These rows are not filtered by dsChaveTabela, so deletions are included without being
        ' matched against the selected employees.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And (parTabela = 1 Or parTabela = 3) Then

            ' The bounds carry 00:00:00 and 23:59:59, so the whole first and last day are included
            ' in the range.
            glfSQL = "SELECT * " _
                & "FROM LogCadastro " _
                & "WHERE CdUsuario " _
                & IIf(Trim(mskcdUsuario.Text) <> "", "= " & Val(mskcdUsuario.Text), " > 0") _
                & IIf(Trim(mskDtInicialPesquisa.Text) <> "", " AND dtAlteracao >= '" & VBLibrary.VB6Methods.Format6(mskDtInicialPesquisa.FormattedText, "MM/DD/YYYY") & " 00:00:00'", "") _
                & IIf(Trim(mskDtFinalPesquisa.Text) <> "", " AND dtAlteracao <= '" & VBLibrary.VB6Methods.Format6(mskDtFinalPesquisa.FormattedText, "MM/DD/YYYY") & " 23:59:59'", "") _
                & " AND cdTabela = " & parTabela _
                & " AND dsAlteracao = 'EXC'" _
                & " ORDER BY CdUsuario, cdTabela"

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL _
                    , 0 _
                    , modComum.glbDataBaseEmpresa _
                    , modComum.glbDatabaseEmpresaODBC _
                    , SULibrary.TipoRecordset.open_Dynaset _
                    , SULibrary.modSUSQL.glbPlataforma _
                    , snpDetalhe) Then
                Exit Function
            End If


            Try
                Do While Not snpDetalhe.EOF

                    Dim glfximviz As String = ""
                    Dim i As Short

                    ' Collects the characters of dsChaveTabela up to its first space, which gives
                    ' the matricula part. For example, "12345 1" yields "12345".
                    For i = 1 To VBLibrary.VB6Methods.Len6(snpDetalhe("dsChaveTabela").Value)
                        If Mid(snpDetalhe("dsChaveTabela").Value, i, 1) = " " Then Exit For
                        glfximviz = glfximviz & Mid(snpDetalhe("dsChaveTabela").Value, i, 1)
                    Next

                    Dim glfximviz2 As String = ""
                    ' Copies every non-space character of the key, so "12345 1" yields "123451".
                    For i = 1 To VBLibrary.VB6Methods.Len6(snpDetalhe("dsChaveTabela").Value)
                        If Mid(snpDetalhe("dsChaveTabela").Value, i, 1) <> " " Then glfximviz2 = glfximviz2 & Mid(snpDetalhe("dsChaveTabela").Value, i, 1)
                    Next

                    ' Keeps only the final character of the space-free key. In the example it
                    ' keeps "1", which Val then turns into the contract sequence.
                    glfximviz2 = Mid(glfximviz2, VBLibrary.VB6Methods.Len6(glfximviz2))

                    Dim glfInNmTabelaExclusao As String
                    Dim glfCdTabelaExclusao As String

                    ' Maps the code to the table name and the stored code. Codes 1 and 2 become
                    ' PESSOA/1, and codes 3 and 5 become FUNCIONARIO/3.
                    If parTabela = 1 Or parTabela = 2 Then
                        glfInNmTabelaExclusao = "PESSOA"
                        glfCdTabelaExclusao = "1"
                    ElseIf parTabela = 3 Or parTabela = 5 Then
                        glfInNmTabelaExclusao = "FUNCIONARIO"
                        glfCdTabelaExclusao = "3"
                    ElseIf parTabela = 4 Then
                        glfInNmTabelaExclusao = "DEPENDENTE"
                        glfCdTabelaExclusao = "4"
                    ElseIf parTabela = 6 Then
                        glfInNmTabelaExclusao = "PERIODOAQUISICAO"
                        glfCdTabelaExclusao = "6"
                    ElseIf parTabela = 7 Then
                        glfInNmTabelaExclusao = "MOVIMENTOFIXO"
                        glfCdTabelaExclusao = "7"
                    ElseIf parTabela = 8 Then
                        glfInNmTabelaExclusao = "MOVIMENTOVARIAVEL"
                        glfCdTabelaExclusao = "8"
                    ElseIf parTabela = 9 Then
                        glfInNmTabelaExclusao = "MOVIMENTOAFASTAMENTO"
                        glfCdTabelaExclusao = "9"
                    ElseIf parTabela = 10 Then
                        glfInNmTabelaExclusao = "MOVIMENTOFALTA"
                        glfCdTabelaExclusao = "10"
                    ElseIf parTabela = 11 Then
                        glfInNmTabelaExclusao = "INDICADORFUNCIONAL"
                        glfCdTabelaExclusao = "11"
                    End If

                    ' Same column list as the per-employee insert. The employee name slot receives
                    ' an empty string, because the deleted row has no employee record to read the
                    ' name from.
                    glfSQL = "INSERT INTO {0} " & vbCrLf & _
                                "                        (" & vbCrLf & _
                                "                            cdMatricula" & vbCrLf & _
                                "                            ,sqContrato" & vbCrLf & _
                                "                            ,nmFuncionario" & vbCrLf & _
                                "                            ,cdUsuario" & vbCrLf & _
                                "                            ,nmUsuario" & vbCrLf & _
                                "                            ,dtCompetencia" & vbCrLf & _
                                "                            ,dtAlteracao" & vbCrLf & _
                                "                            ,hrAlteracao" & vbCrLf & _
                                "                            ,dsAlteracao" & vbCrLf & _
                                "                            ,nmCampo" & vbCrLf & _
                                "                            ,dsConteudoAnterior" & vbCrLf & _
                                "                            ,dsConteudoAtual" & vbCrLf & _
                                "                            ,nmTabela" & vbCrLf & _
                                "                            ,cdTabela" & vbCrLf & _
                                "                        )" & vbCrLf & _
                                "                         VALUES " & vbCrLf & _
                                "                        (" & vbCrLf & _
                                "                            {1}" & vbCrLf & _
                                "                            ,{2} " & vbCrLf & _
                                "                            ,""{3}"" " & vbCrLf & _
                                "                            ,{4}" & vbCrLf & _
                                "                            ,""{5}"" " & vbCrLf & _
                                "                            ,'{6}'" & vbCrLf & _
                                "                            ,'{7}'" & vbCrLf & _
                                "                            ,'{8}'" & vbCrLf & _
                                "                            ,""{9}"" " & vbCrLf & _
                                "                            ,""{10}"" " & vbCrLf & _
                                "                            ,""{11}""" & vbCrLf & _
                                "                            ,""{12}""" & vbCrLf & _
                                "                            ,""{13}""" & vbCrLf & _
                                "                            ,{14}" & vbCrLf & _
                                "                        )"

                    'Exclusao

                    glfSQL = String.Format(glfSQL, glfNometabela, Val(glfximviz), Val(glfximviz2), SULibrary.modSULIB.supDuplicaAspas(""), snpDetalhe("cdusuario").Value, SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("NmUsuario").Value), VBLibrary.VB6Methods.Format6(snpDetalhe("DtCompetencia").Value, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(snpDetalhe("dtAlteracao").Value, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(snpDetalhe("HrAlteracao").Value, "HH:MM:SS"), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("dsAlteracao").Value), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("nmCampo").Value), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("dsConteudoAnterior").Value), SULibrary.modSULIB.supDuplicaAspas(snpDetalhe("dsConteudoAtual").Value), SULibrary.modSULIB.supDuplicaAspas(glfInNmTabelaExclusao), glfCdTabelaExclusao)


                    ' Each deletion row is inserted into the work database one at a time. A failed
                    ' insert ends the method with its current result.
                    If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL _
                        , 0 _
                        , modComum.glbDatabaseWork _
                        , modComum.glbDataBaseWorkODBC _
                        , SULibrary.TipoRecordset.open_OptimisticBatch _
                        , SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Function
                    End If

                    snpDetalhe.MoveNext()
                Loop
            Finally
                snpDetalhe.Close()
            End Try

        End If

' Target of the cancellation jump. Reaching it skips the deletion pass and returns False.
Final:

    End Function

    ''' <summary>
    ''' Creates the glfNometabela work table with the columns that both insert templates and the
    ''' detail routines use. Only a raised error takes the Trata_Erro path and returns False.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short

        On Error GoTo Trata_Erro

        ' The two content columns hold up to 1000 characters, which is why the print routines wrap
        ' or truncate them.
        SULibrary.modSUSQL.supCreateRecordset("CREATE TABLE " & glfNometabela & " (" _
            & "cdMatricula INT NOT NULL," _
            & "sqContrato SMALLINT NOT NULL," _
            & "nmFuncionario VARCHAR (60) NULL," _
            & "cdUsuario INT NOT NULL," _
            & "nmTabela VARCHAR (30) NOT NULL," _
            & "nmUsuario VARCHAR(60) NULL," _
            & "dtCompetencia DATETIME NULL," _
            & "dtAlteracao DATETIME NULL," _
            & "hrAlteracao DATETIME NULL," _
            & "dsAlteracao VARCHAR (40) NULL," _
            & "nmCampo VARCHAR (40) NULL," _
            & "dsConteudoAnterior VARCHAR (1000) NULL," _
            & "dsConteudoAtual VARCHAR (1000) NULL," _
            & "cdTabela INT NOT NULL" _
            & ")", _
            0, _
            modComum.glbDatabaseWork, _
            modComum.glbDataBaseWorkODBC, _
            SULibrary.TipoRecordset.open_OptimisticBatch, _
            SULibrary.modSUSQL.glbPlataforma)

        ' The function returns a Short, so True is stored as -1 and False as 0. In the caller, Not
        ' -1 gives 0, which counts as false, and Not 0 gives -1, which counts as true, so the
        ' failure test still works.
        CriaTabelaTemp = True

Fim:
        Exit Function
Trata_Erro:
        CriaTabelaTemp = False
        GoTo Fim
    End Function

    ''' <summary>
    ''' Checking automatic cleanup enables the day count and sets it to 1. Unchecking disables it
    ''' and sets it to 0.
    ''' </summary>
    Public Sub chkInLimpezaAutomatica_Click()
        On Error GoTo Trata_Erro

        If chkInLimpezaAutomatica.Value Then
            mskNrDias.Enabled = True
            mskNrDias.Text = "1"
        Else
            mskNrDias.Enabled = False
            mskNrDias.Text = "0"
        End If
Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Runs the library field validation for the automatic-cleanup checkbox when focus leaves it.
    ''' </summary>
    Public Sub chkInLimpezaAutomatica_Leave()
        On Error GoTo Trata_Erro


        SULibrary.modSULIB.supValidaCampo(chkInLimpezaAutomatica)

Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Automatic cleanup is only available while log use is checked. Unchecking log use also
    ''' unchecks and disables automatic cleanup.
    ''' </summary>
    Public Sub chkInUtilizacaoLog_Click()
        On Error GoTo Trata_Erro
        If chkInUtilizacaoLog.Value Then
            chkInLimpezaAutomatica.Enabled = True
        Else
            chkInLimpezaAutomatica.Checked = False
            chkInLimpezaAutomatica.Enabled = False
        End If

Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    Public Sub chkInUtilizacaoLog_Leave()
        On Error GoTo Trata_Erro


        SULibrary.modSULIB.supValidaCampo(chkInUtilizacaoLog)

Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Asks for confirmation and sets glfCancelaProcesso only when the reply equals 6. The employee
    ''' loop then stops at its next iteration.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        On Error GoTo Trata_Erro

        glfCancelaProcesso = SULibrary.modSULIB.supFMsgBox("M0001 - Confirma o cancelamento?", 36) = 6

Fim:
        Exit Sub

Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Restores the default mouse pointer over the cancel button, which is otherwise left as set
    ''' during processing, and moves focus back to that button.
    ''' </summary>
    Public Sub cmdCancelaProcesso_MouseMove( _
     ByRef Button As Short, _
     ByRef Shift As Short, _
     ByRef x As Single, _
     ByRef Y As Single)

        On Error GoTo Trata_Erro

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        SULibrary.modSULIB.supVoltaCampo(cmdCancelaProcesso)

Fim:
        Exit Sub

Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Resets the form to its default state. It rebuilds the functionality list, restores the
    ''' logged-in user, sets the log checkboxes back to defaults, and hides and resets the progress
    ''' panel and the cancel button. ProcessoImpressaoCancelado calls it after every print run.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo Trata_Erro
        lstFuncionalidades.Clear()

        ' List positions 0 to 10 correspond to table codes 1, 3, 4, 5, 6, 7, 8, 9, 10, 11 and 12.
        ' sbbButtonBar_Imprime depends on this exact order, so new items must be added in matching
        ' positions there.
        lstFuncionalidades.AddItem("Pessoa")
        lstFuncionalidades.AddItem("Registro de Contrato")
        lstFuncionalidades.AddItem("Dependente")
        lstFuncionalidades.AddItem("Beneficiário")
        lstFuncionalidades.AddItem("Programação de Férias")
        lstFuncionalidades.AddItem("Movimento Fixo")
        lstFuncionalidades.AddItem("Movimento Variável")
        lstFuncionalidades.AddItem("Movimento Afastamento")
        lstFuncionalidades.AddItem("Movimento Falta")
        lstFuncionalidades.AddItem("Indicador Funcional")
        lstFuncionalidades.AddItem("Concessão da Licença Prêmio")

        ' The user filter defaults to the logged-in user's code, and the label shows that user's
        ' full name.
        mskcdUsuario.Text = CStr(SULibrary.modSULIB.glbCdUsuario)
        lblNmUsuario.Caption = modComum.BuscaDescricao("usuario", CStr(SULibrary.modSULIB.glbCdUsuario), "cdUsuario", "NmCompletoUsuario")
        chkInUtilizacaoLog.Checked = True
        chkInLimpezaAutomatica.Checked = False
        pnlAviso.Visible = False
        pnlAviso.FloodShowPct = False

        pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.flNormal
        pnlAviso.FloodColor = Color.Blue
        pnlAviso.ForeColor = Color.Blue
        pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        cmdCancelaProcesso.Visible = False

        SULibrary.modSULIB.supVoltaCampo(mskcdUsuario)
Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Routes the button bar's custom "Seleciona" event to the selection screen. Any other event
    ''' name does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo Erro_sbbButtonBar_OutrosEventos
        Select Case parEvento
            Case "Seleciona"
                Call cmdSeleciona_Click()
        End Select
Fim_sbbButtonBar_OutrosEventos:
        Exit Sub
Erro_sbbButtonBar_OutrosEventos:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim_sbbButtonBar_OutrosEventos
    End Sub

    ''' <summary>
    ''' Opens the library's generic lookup on the Usuario table by filling the global lookup
    ''' parameters first. The selected code comes back in glbItemSelect.
    ''' </summary>
    Public Sub mskcdUsuario_ButtonClick()
        On Error GoTo Trata_Erro
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' The lookup reads its connection and settings from these globals, so all of them must be
        ' set before supConsultaTabela runs.
        SULibrary.modSUSQL.glbConnect = SULibrary.modSUSQL.glbDataBaseODBC.Connect
        SULibrary.modSULIB.glbNomeDatabase = ""
        SULibrary.modSULIB.glbTituloConsulta = "Usuário"
        SULibrary.modSULIB.glbNomeTabela = "Usuario"
        SULibrary.modSULIB.glbCampo = "cdUsuario NmUsuario NmCompletoUsuario"
        SULibrary.modSULIB.glbRetorno = "CdUsuario"
        SULibrary.modSULIB.glbSQL = ""
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Nome Abreviado] [Nome Completo]"
        Call SULibrary.modSULIB.supConsultaTabela()
        ' An empty glbItemSelect means the lookup was closed without a choice, and the field is
        ' left unchanged.
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskcdUsuario.Text = SULibrary.modSULIB.glbItemSelect
        End If
        Call SULibrary.modSULIB.supVoltaCampo(mskcdUsuario)
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            mskcdUsuario.Text = SULibrary.modSULIB.glbItemSelect
            ' Clears the global to Null after use, so a later lookup cannot see this selection
            ' again.
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            ' Sending TAB moves focus off the field, which triggers mskcdUsuario_Leave to validate
            ' the code and fill in the name label.
            modRotinas.SendKeys("{TAB}")
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Erro_sbbButtonBar_Exclui
        Return

        If Not SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, True) Then
            Exit Sub
        End If

        If Not SULibrary.modSULIB.supConfirmaExclusao() Then
            Call SULibrary.modSULIB.supVoltaCampo(mskcdUsuario)
            GoTo Fim
        End If

        On Error GoTo Trata_Erro

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Call modComum.InstanciaProgressoCria("Aguarde...", 0, False, "Excluindo Histórico de Alterações Cadastrais", "", "", "", False)


        If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        SULibrary.modSUSQL.supBeginTrans()

        SULibrary.modSULIB.glbSQL = "DELETE FROM LogCadastro WHERE"

        'Usuário
        If Trim(mskcdUsuario.Text) <> "0" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " CdUsuario = " & Val(mskcdUsuario.Text)
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " CdUsuario > 0"
        End If

        'Tabelas
        For modComum.x = 0 To lstFuncionalidades.ListCount - 1
            If lstFuncionalidades.Selected(modComum.x) Then
                If modComum.x = 0 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 1"
                End If
                If modComum.x = 1 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 3"
                End If
                If modComum.x = 2 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 4"
                End If
                If modComum.x = 3 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 5"
                End If
                If modComum.x = 4 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 6"
                End If
                If modComum.x = 5 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 7"
                End If
                If modComum.x = 6 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 8"
                End If
                If modComum.x = 7 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 9"
                End If
                If modComum.x = 8 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 10"
                End If
                If modComum.x = 9 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND CdTabela = 11"
                End If
            End If

        Next

        'Período
        If Trim(mskDtInicialPesquisa.Text) <> "" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAlteracao >= #" & VBLibrary.VB6Methods.Format6(mskDtInicialPesquisa.FormattedText, "MM/DD/YYYY") & " 00:00:00#"
        End If
        If Trim(mskDtFinalPesquisa.Text) <> "" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAlteracao <= #" & VBLibrary.VB6Methods.Format6(mskDtFinalPesquisa.FormattedText, "MM/DD/YYYY") & " 23:59:59#"
        End If

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL _
                   , 0 _
                   , modComum.glbDataBaseEmpresa _
                   , modComum.glbDatabaseEmpresaODBC _
                   , SULibrary.TipoRecordset.open_OptimisticBatch _
                   , SULibrary.modSUSQL.glbPlataforma) Then

            SULibrary.modSUSQL.supRollback()
            GoTo Fim
        End If

        SULibrary.modSUSQL.supCommitTrans()
        Call modComum.InstanciaProgressoDestroi()

Fim:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Call SULibrary.modSULIB.supVoltaCampo(Me.mskDtInicialPesquisa)
            Case Else
        End Select
        Exit Sub

Erro_sbbButtonBar_Exclui:
        Call modRotinas.supTrataErro(Err)
    End Sub

    ''' <summary>
    ''' Runs a full report. It first validates the cleanup setting and then creates the work table.
    ''' A first pass over the list copies log rows through funProcessaFuncionario, and a second pass
    ''' prints one section for each selected functionality that has rows. Every exit from the outer
    ''' Try, including the Exit Sub and GoTo statements inside it, runs the Finally, which drops
    ''' both work tables and resets the screen.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        ' With automatic cleanup checked, a blank or zero day count blocks printing and returns
        ' focus to that field.
        If chkInLimpezaAutomatica.Value = 1 AndAlso (mskNrDias.Text = "" Or _
        mskNrDias.Text = "0") Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            SULibrary.modSULIB.supVoltaCampo(mskNrDias)
            Exit Sub
        End If

        ' Both flags are per-run. Clearing glfCriouWork makes the first funProcessaFuncionario
        ' call decide again whether an employee work table is needed.
        glfCancelaProcesso = False
        glfCriouWork = False

        Dim snpParametros As VBLibrary.DAORecordset

        Try
            ' The municipality name read here goes into the report header. The recordset stays
            ' open until the header has been built.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT NmPrefeitura FROM Parametros", _
                0, _
                SULibrary.modSULIB.glbDatabase, _
                SULibrary.modSUSQL.glbDataBaseODBC, _
                SULibrary.TipoRecordset.open_Dynaset, _
                SULibrary.modSUSQL.glbPlataforma, _
                snpParametros) Then

                GoTo Final
            End If

            ' The name is based on the Timer6 value, so a value of 45230 gives "Work1045230".
            glfNometabela = "Work1" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000")

            ' If the table cannot be created, the run stops before any rows are copied.
            If Not CriaTabelaTemp() Then
                GoTo Final
            End If

            Dim bInSelecionouAlgum As Boolean = False

            ' First pass over the list. Each selected position calls funProcessaFuncionario with
            ' its table code. A False result resets the screen and exits, and the Finally still
            ' drops the tables.
            For modComum.x = 0 To (lstFuncionalidades.ListCount - 1)
                If lstFuncionalidades.Selected(modComum.x) Then
                    bInSelecionouAlgum = True
                    If modComum.x = 0 Then
                        If Not funProcessaFuncionario(1) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 1 Then
                        If Not funProcessaFuncionario(3) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 2 Then
                        If Not funProcessaFuncionario(4) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 3 Then
                        If Not funProcessaFuncionario(5) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 4 Then
                        If Not funProcessaFuncionario(6) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 5 Then
                        If Not funProcessaFuncionario(7) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 6 Then
                        If Not funProcessaFuncionario(8) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 7 Then
                        If Not funProcessaFuncionario(9) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 8 Then
                        If Not funProcessaFuncionario(10) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 9 Then
                        If Not funProcessaFuncionario(11) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                    If modComum.x = 10 Then
                        If Not funProcessaFuncionario(12) Then
                            ProcessoImpressaoCancelado()
                            Exit Sub
                        End If
                    End If

                End If
            Next

            ' With nothing selected, the user is asked to pick a functionality and focus moves to
            ' the list.
            If Not bInSelecionouAlgum Then
                SULibrary.modSULIB.supSMsgBox("Selecione a(s) funcionalidade(s) que deseja emitir.", 48)
                SULibrary.modSULIB.supVoltaCampo(lstFuncionalidades)
                Exit Sub
            End If

            ' When no rows were copied, the screen is reset before the message appears. The jump
            ' to Final leaves the Try, so the Finally still cleans up.
            If Not ExisteDados() Then
                sbbButtonBar_Limpa()
                SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", 48)
                GoTo Final
            End If

            Try
                If Not ExisteDados() Then
                    Exit Sub
                End If

                ' The print buffer starts as 132 spaces, which is the line width that the column
                ' positions were laid out for.
                glfLinha = Space(132)
                ' The header string is split into <@ ... @> segments holding the municipality
                ' name, the title with the search period, and the final date or dashes when the
                ' final date is blank. Report 179 is the same number whose title templates
                ' Form_Load rewrites. A failed start exits, and Finally closes the parameters
                ' recordset.
                If Not SULibrary.modSUPRINT.supInicializaRelatorio(179, "<@" & snpParametros("NmPrefeitura").Value & "@><@" & "Histórico de Alterações Cadastrais" _
                    & " Período " _
                    & VBLibrary.VB6Methods.Format6(mskDtInicialPesquisa.FormattedText, "dd/mm/yyyy") _
                    & " Até " _
                    & VBLibrary.VB6Methods.Format6(mskDtFinalPesquisa.FormattedText, "dd/mm/yyyy") _
                    & "@><@" _
                    & If(mskDtFinalPesquisa.Text = "", "----------", VBLibrary.VB6Methods.Format6(mskDtFinalPesquisa.FormattedText, "dd/mm/yyyy")) _
                    & "@><@" & "@>", Nothing) Then
                    Exit Sub
                End If
            Finally
                ' The parameters recordset is needed only for the header, so it is closed right
                ' after the header is built.
                snpParametros.Close()
            End Try

            ' Second pass over the list, using the same position-to-code mapping as the first.
            ' Each section prints only if funPossuiValor finds rows for its code. Dependente uses
            ' the single-line routine, and every other section uses the wrapping one.
            For modComum.x = 0 To (lstFuncionalidades.ListCount - 1)
                If lstFuncionalidades.Selected(modComum.x) Then
                    bInSelecionouAlgum = True
                    If modComum.x = 0 Then
                        If funPossuiValor(1) Then
                            subGeraCabecalho("Pessoa")
                            subGeraDetalheAlteracao("PESSOA")
                        End If
                    End If
                    If modComum.x = 1 Then
                        If funPossuiValor(3) Then
                            subGeraCabecalho("Funcionário")
                            subGeraDetalheAlteracao("FUNCIONARIO")
                        End If
                    End If
                    If modComum.x = 2 Then
                        If funPossuiValor(4) Then
                            subGeraCabecalho("Dependente")
                            subGeraDetalheAlteracaoDependente("DEPENDENTE")
                        End If
                    End If
                    If modComum.x = 3 Then
                        If funPossuiValor(5) Then
                            subGeraCabecalho("Beneficiário")
                            subGeraDetalheAlteracao("BENEFICIARIO")
                        End If
                    End If
                    If modComum.x = 4 Then
                        If funPossuiValor(6) Then
                            subGeraCabecalho("Programação de Férias")
                            subGeraDetalheAlteracao("PERIODOAQUISICAO")
                        End If
                    End If
                    If modComum.x = 5 Then
                        If funPossuiValor(7) Then
                            subGeraCabecalho("Movimento Fixo")
                            subGeraDetalheAlteracao("MOVIMENTOFIXO")
                        End If
                    End If
                    If modComum.x = 6 Then
                        If funPossuiValor(8) Then
                            subGeraCabecalho("Movimento Variável")
                            subGeraDetalheAlteracao("MOVIMENTOVARIAVEL")
                        End If
                    End If
                    If modComum.x = 7 Then
                        If funPossuiValor(9) Then
                            subGeraCabecalho("Movimento Afastamento")
                            subGeraDetalheAlteracao("MOVIMENTOAFASTAMENTO")
                        End If
                    End If
                    If modComum.x = 8 Then
                        If funPossuiValor(10) Then
                            subGeraCabecalho("Movimento Falta")
                            subGeraDetalheAlteracao("MOVIMENTOFALTA")
                        End If
                    End If
                    If modComum.x = 9 Then
                        If funPossuiValor(11) Then
                            subGeraCabecalho("Indicador Funcional")
                            subGeraDetalheAlteracao("INDICADORFUNCIONAL")
                        End If
                    End If
                    If modComum.x = 10 Then
                        If funPossuiValor(12) Then
                            subGeraCabecalho("Conc. da Licença Prêmio")
                            subGeraDetalheAlteracao("HISTORICOFAIXATEMPO")
                        End If
                    End If

                End If
            Next

            ' A run the user cancelled is not finalized, so no report is produced.
            If Not glfCancelaProcesso Then
                SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
            SULibrary.modSULIB.supVoltaCampo(mskDtInicialPesquisa)
        Finally
            ' snpFuncionario is Nothing only if funProcessaFuncionario never opened it in this
            ' form instance.
            If Not snpFuncionario Is Nothing Then
                snpFuncionario.Close()
            End If

            ' The employee work table exists only when glfTabelaWork was given a generated name.
            If glfTabelaWork <> "Funcionario" Then modGPLIB.subTabWorkFuncionarioDelecao(glfTabelaWork)

            SULibrary.modSULIB.supVoltaCampo(Me.mskcdUsuario)
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            ' Drops the log work table on every path. This is the counterpart of CriaTabelaTemp.
            SULibrary.modSUSQL.supCreateRecordset(String.Format("DROP TABLE {0}", glfNometabela), 128, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.open_OptimisticBatch, SULibrary.modSUSQL.glbPlataforma)
            ' Hides the progress controls and calls sbbButtonBar_Limpa, so the form returns to its
            ' defaults after every run, whether it completed or not.
            ProcessoImpressaoCancelado()
        End Try
Final:
    End Sub

    ''' <summary>
    ''' Hides and resets the progress panel and the cancel button, then resets the rest of the form
    ''' through sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub ProcessoImpressaoCancelado()

        pnlAviso.Visible = False
        pnlAviso.FloodShowPct = False

        pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.flNormal
        pnlAviso.FloodColor = Color.Blue
        pnlAviso.ForeColor = Color.Blue
        pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        cmdCancelaProcesso.Visible = False
        sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Opens the shared selection screen with demitted employees hidden by default and the date
    ''' fields shown, then copies its chosen date range back into the search fields.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo Trata_Erro

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

        With GPForms.frmSeleciona
            .Caption = .Caption & " para " & Me.Form.Text
        End With

        ' Show receives the same selection object, so whatever the user sets there becomes
        ' available to funProcessaFuncionario through dadosSelecaoFuncionario.
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        mskDtInicialPesquisa.Text = dadosSelecaoFuncionario.dtDe
        mskDtFinalPesquisa.Text = dadosSelecaoFuncionario.dtAte

Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Prepares the form. It loads the log settings from InstalacaoGeral, fills the functionality
    ''' list and the default user, and sets the search range to the reference month. It also forces
    ''' matricula ordering and rewrites the title templates of report 179. Any exception is reported
    ''' instead of being raised.
    ''' </summary>
    Public Sub Form_Load()

        Dim snpLog As VBLibrary.DAORecordset

        Try
            modGPLIB.ajustaPropriedadesPadrao(CType(Me.Form, VBLibrary.VB6Form))

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


            SULibrary.modSULIB.supLimpaForm(Me.Form)

            pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
            pnlAviso.ForeColor = Color.Blue

            ' If the settings query fails, the jump to Final only restores the pointer, and the
            ' rest of the initialization is skipped.
            If Not SULibrary.modSUSQL.supCreateRecordset( _
                "Select inUtilizaLogCadastro, InLimpezaAutomaticaLog, NrDias from InstalacaoGeral", _
                0, _
                modComum.glbDataBaseEmpresa, _
                modComum.glbDatabaseEmpresaODBC, _
                SULibrary.TipoRecordset.open_Dynaset, _
                SULibrary.modSUSQL.glbPlataforma, _
                snpLog) Then

                GoTo Final

            End If

            Try
                If Not snpLog.EOF Then

                    chkInUtilizacaoLog.Checked = CBool(snpLog("inUtilizaLogCadastro").Value)
                    chkInLimpezaAutomatica.Checked = CBool(snpLog("InLimpezaAutomaticaLog").Value)
                    mskNrDias.Text = CStr(snpLog("NrDias").Value)

                End If
            Finally
                snpLog.Close()
            End Try

            ' The day count read from InstalacaoGeral is replaced right away: 1 when cleanup is
            ' checked and 0 otherwise, the same rule chkInLimpezaAutomatica_Click applies.
            If chkInLimpezaAutomatica.Checked Then
                mskNrDias.Enabled = True
                mskNrDias.Text = "1"
            Else
                mskNrDias.Enabled = False
                mskNrDias.Text = "0"
            End If

            ' These are the same 11 entries in the same order as sbbButtonBar_Limpa, and both
            ' print passes depend on that order.
            lstFuncionalidades.AddItem("Pessoa")
            lstFuncionalidades.AddItem("Registro de Contrato")
            lstFuncionalidades.AddItem("Dependente")
            lstFuncionalidades.AddItem("Beneficiário")
            lstFuncionalidades.AddItem("Programação de Férias")
            lstFuncionalidades.AddItem("Movimento Fixo")
            lstFuncionalidades.AddItem("Movimento Variável")
            lstFuncionalidades.AddItem("Movimento Afastamento")
            lstFuncionalidades.AddItem("Movimento Falta")
            lstFuncionalidades.AddItem("Indicador Funcional")
            lstFuncionalidades.AddItem("Concessão da Licença Prêmio")

            mskcdUsuario.Text = CStr(SULibrary.modSULIB.glbCdUsuario)

            lblNmUsuario.Caption = modComum.BuscaDescricao("usuario", CStr(SULibrary.modSULIB.glbCdUsuario), "cdUsuario", "NmCompletoUsuario")

            ' The range runs from the reference date to one month later minus one day. For
            ' example, a reference on the 1st of a 30-day month gives an end date of the 30th.
            dadosSelecaoFuncionario.dtDe = modComum.glbDtRef
            dadosSelecaoFuncionario.dtAte = CStr(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)))

            mskDtInicialPesquisa.Text = dadosSelecaoFuncionario.dtDe
            mskDtFinalPesquisa.Text = dadosSelecaoFuncionario.dtAte

            ' Saves the current sort option, then forces "N" so that employees are processed in
            ' matricula order instead of by name.
            glfSalvaOpcaoClass.Value = dadosSelecaoFuncionario.inOrdemClass.Value
            dadosSelecaoFuncionario.inOrdemClass.Value = "N"

            ' Writes fixed title and header templates into ParametrosRelatorio for report 179.
            ' Their <@ @> segments line up with the segments of the header string that
            ' sbbButtonBar_Imprime builds.
            SULibrary.modSUSQL.supCreateRecordset("update ParametrosRelatorio set " _
                & " dsTituloPrincipal = '<@                                         @>                                                                            Pag. " & ChrW(14) & "####'" _
                & ", dsCabecalho1 = '<@                                                                                                   @>           Data Ref. <@       @>'" _
                & ", dsCabecalho2 = '<@                                                                                                                                   @>'" _
                & ", nmFonteCabecalho1 = 'Roman 17cpi'" _
                & ", tmFonteCabecalho1 = 10" _
                & ", nmFonteCabecalho2 = 'Roman 17cpi'" _
                & ", tmFonteCabecalho2 = 10" _
                & " where cdRelatorio = 179", _
                128, _
                SULibrary.modSULIB.glbDatabase, _
                SULibrary.modSUSQL.glbDataBaseODBC, _
                SULibrary.TipoRecordset.open_OptimisticBatch, _
                SULibrary.modSUSQL.glbPlataforma)


Final:
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks closing the form, by setting Cancel to 1, when automatic cleanup is checked and the
    ''' day count is not filled in.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo Trata_Erro
        If chkInLimpezaAutomatica.Checked = True Then
            If Not SULibrary.modSULIB.supCampoPreenchido(Me.mskNrDias) Then
                Cancel = 1
            End If
        End If
Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    Public Sub mskcdUsuario_Leave()

        Dim snpValidaUsuario As VBLibrary.DAORecordset

        Try
            ' Val of a blank field is 0, so both an empty entry and "0" take this branch.
            If Val(Me.mskcdUsuario.Text) = 0 Then
                Me.lblNmUsuario.Caption = "Todos"
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supValidaCampo(Me.mskcdUsuario) Then
                Exit Sub
            End If

            Me.lblNmUsuario.Caption = ""

            If Trim(Me.mskcdUsuario.Text) <> "" Then

                If Not SULibrary.modSUSQL.supCreateRecordset( _
                   String.Format("SELECT " & vbCrLf & _
                                "                        NmUsuario" & vbCrLf & _
                                "                        ,NmCompletoUsuario " & vbCrLf & _
                                "                    FROM Usuario " & vbCrLf & _
                                "                    WHERE CdUsuario = {0}", Val(Me.mskcdUsuario.Text)) _
                          , 0 _
                          , SULibrary.modSULIB.glbDatabase _
                          , SULibrary.modSUSQL.glbDataBaseODBC _
                          , SULibrary.TipoRecordset.open_Dynaset _
                          , SULibrary.modSUSQL.glbPlataforma _
                          , snpValidaUsuario) Then

                    GoTo Final

                End If

                Try
                    ' When the user is found, the label shows the full name. Otherwise the user
                    ' sees "Usuário não cadastrado." and must enter the code again.
                    If Not snpValidaUsuario.EOF Then
                        Me.lblNmUsuario.Caption = snpValidaUsuario("NmCompletoUsuario").Value
                    Else
                        SULibrary.modSULIB.supSMsgBox("Usuário não cadastrado.", 48)
                        Me.mskcdUsuario.Clear()
                        Me.lblNmUsuario.Caption = ""
                        SULibrary.modSULIB.supVoltaCampo(Me.mskcdUsuario)
                        GoTo Final
                    End If
                Finally
                    snpValidaUsuario.Close()
                End Try
            End If

Final:
        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the final date once the field is left. A blank or invalid date passes without
    ''' comparison. When both dates are filled, a final date earlier than the initial date is
    ''' rejected, and a final date later than the system expiration date shows a warning and sends
    ''' focus to the initial date.
    ''' </summary>
    Public Sub mskDtFinalPesquisa_Leave()
        On Error GoTo Trata_Erro

        If Not SULibrary.modSULIB.supValidaCampo(Me.mskDtFinalPesquisa) Then
            Exit Sub
        End If

        If Trim(mskDtFinalPesquisa.Text) <> "" Then
            If Not VBLibrary.VB6Methods.IsDate6(mskDtFinalPesquisa.FormattedText) Then
                Exit Sub
            End If
        End If

        If Trim(Me.mskDtInicialPesquisa.Text) <> "" Then
            If Trim(Me.mskDtFinalPesquisa.Text) <> "" Then
                ' DateDiff6 returns the second date minus the first in days. For example, a final
                ' date on the 10th and an initial date on the 12th give 2, which is above 0, so
                ' the range is reversed.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", mskDtFinalPesquisa.FormattedText, DateValue(Me.mskDtInicialPesquisa.FormattedText)) > 0 Then
                    SULibrary.modSULIB.supSMsgBox("M0069 - Data final menor que data inicial!", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskDtFinalPesquisa)
                    Exit Sub
                ElseIf VBLibrary.VB6VariantMethods.DateDiff6("d", mskDtFinalPesquisa.FormattedText, SULibrary.modSULIB.glbDtExpiracao) < 0 Then
                    SULibrary.modSULIB.supSMsgBox("M0088 - A data selecionada é superior à data de expiração da cópia do sistema!", 48)
                    GoTo campo
                Else
                    Exit Sub
                End If
            End If
        End If

Fim:
        Exit Sub
campo:
        SULibrary.modSULIB.supVoltaCampo(Me.mskDtInicialPesquisa)
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Mirror of the final-date check. When both fields hold dates, a negative difference from the
    ''' initial date to the final date means the initial date is later, and the user is sent back to
    ''' fix it.
    ''' </summary>
    Public Sub mskDtInicialPesquisa_Leave()
        On Error GoTo Trata_Erro

        If Not SULibrary.modSULIB.supValidaCampo(Me.mskDtInicialPesquisa) Then
            Exit Sub
        End If

        If Trim(Me.mskDtInicialPesquisa.Text) <> "" Then
            If Not VBLibrary.VB6Methods.IsDate6(mskDtInicialPesquisa.FormattedText) Then
                Exit Sub
            End If
        End If

        If Trim(Me.mskDtInicialPesquisa.Text) <> "" And Trim(Me.mskDtFinalPesquisa.Text) <> "" Then
            ' For example, an initial date on the 12th and a final date on the 10th give -2, which
            ' triggers the message.
            If VBLibrary.VB6VariantMethods.DateDiff6("d", mskDtInicialPesquisa.FormattedText, DateValue(Me.mskDtFinalPesquisa.FormattedText)) < 0 Then
                SULibrary.modSULIB.supSMsgBox("M0069 - Data inicial maior que data final!", 48)
                SULibrary.modSULIB.supVoltaCampo(mskDtInicialPesquisa)
                Exit Sub
            End If
        End If
Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Runs the library validation, then the required-field check on the day count, when focus
    ''' leaves it.
    ''' </summary>
    Public Sub mskNrDias_Leave()
        On Error GoTo Trata_Erro

        If Not SULibrary.modSULIB.supValidaCampo(mskNrDias) Then
            Exit Sub
        End If

        If Not SULibrary.modSULIB.supCampoPreenchido(mskNrDias) Then
            Exit Sub
        End If
Fim:
        Exit Sub
Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Supplies the grid cell text from glfOpcoesMenu at first index 1 and the requested row. The
    ''' column argument is ignored.
    ''' </summary>
    Public Sub trgBrowse_Fetch( _
     ByRef Row As Integer, _
     ByRef Col As Short, _
     ByRef Value As String)

        On Error GoTo Trata_Erro

        Value = glfOpcoesMenu(1, Row)

Fim:
        Exit Sub

Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' After the grid passes validation, both detail panels are hidden when focus leaves it.
    ''' </summary>
    Public Sub trgBrowse_Leave()

        On Error GoTo Trata_Erro

        If Not SULibrary.modSULIB.supValidaCampo(Me.trgBrowse) Then
            Exit Sub
        End If

        panDetalhes.Visible = False
        panAtualizacao.Visible = False

Fim:
        Exit Sub

Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Zeroing the key code and shift state discards every key press, so the update text cannot be
    ''' edited from the keyboard.
    ''' </summary>
    Public Sub txtdsAtualizacao_KeyDown( _
     ByRef KeyCode As Short, _
     ByRef Shift As Short)

        On Error GoTo Trata_Erro

        KeyCode = 0
        Shift = 0

Fim:
        Exit Sub

Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' Zeroing KeyAscii discards typed characters, which together with KeyDown keeps the field
    ''' read-only.
    ''' </summary>
    Public Sub txtdsAtualizacao_KeyPress( _
     ByRef KeyAscii As Short)

        On Error GoTo Trata_Erro

        KeyAscii = 0

Fim:
        Exit Sub

Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub

    ''' <summary>
    ''' After the field passes validation, the detail and update panels are hidden when focus leaves
    ''' it.
    ''' </summary>
    Public Sub txtdsAtualizacao_Leave()
        On Error GoTo Trata_Erro

        If Not SULibrary.modSULIB.supValidaCampo(Me.txtdsAtualizacao) Then
            Exit Sub
        End If

        panDetalhes.Visible = False
        panAtualizacao.Visible = False

Fim:
        Exit Sub

Trata_Erro:
        Call modRotinas.supTrataErro(Err)
        GoTo Fim
    End Sub


    ''' <summary>
    ''' Passes the hosting form to the SULibrary.SUControlador base. The control fields below are
    ''' not assigned anywhere in this class.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Controles do Form"


    ''' <summary>
    ''' Progress panel used as a percentage bar during funProcessaFuncionario. sbbButtonBar_Limpa
    ''' and ProcessoImpressaoCancelado restore its normal look.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents mskcdUsuario As SUControls.ISUMask
    Public WithEvents mskDtInicialPesquisa As SUControls.ISUMask
    Public WithEvents mskDtFinalPesquisa As SUControls.ISUMask
    Public WithEvents chkInLimpezaAutomatica As SUControls.ISUCheckBox
    Public WithEvents mskNrDias As SUControls.ISUMask
    Public WithEvents chkInUtilizacaoLog As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lstFuncionalidades As SUControls.ISUListBox
    Public WithEvents lblNmUsuario As SUControls.ISULabel
    Public WithEvents trgBrowse As SUControls.ISUGrid
    Public WithEvents panDetalhes As SUControls.ISUPictureBox
    Public WithEvents panAtualizacao As SUControls.ISUPictureBox
    Public WithEvents txtdsAtualizacao As SUControls.ISUMask

#End Region
End Class
