' Maintains three linked tables in one shared grid: events, the occurrences of one event, and the
' levels of one occurrence. glfTabela selects the table being edited. The Enter handlers set it to
' 1 or 2, and LeituraNivel sets it to 3. The Leave and lookup handlers load rows from the database
' into glfEvento, which the grid reads through trgEvento_Fetch and writes through
' trgEvento_CellValidate. A parallel snapshot, glfArrayAnterior, keeps the loaded values so that
' saving can tell new rows from old ones and log before-values. sbbButtonBar_Grava rewrites the
' current table inside a transaction, and sbbButtonBar_Imprime prints all three levels as a nested
' report.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrEventoFuncional
    Inherits SUControlador

    ''' <summary>
    ''' Holds 1 while events are edited, 2 while occurrences of the event in mskcdEvento are edited,
    ''' and 3 while levels of the occurrence in mskcdOcorrencia are edited. Save, print, delete, key
    ''' and validation handlers all branch on it, so it must match the rows currently in glfEvento.
    ''' </summary>
    Private glfTabela As Short 'Na ordem de consult não usar zero(0) , pois o VB atribue Tabela = 0 caso
    'o usuário posicone no grid sem nunca ter clicado em alguma tabela.
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Per database record while saving: -1 means no grid row matched the record, so the record and
    ''' its children are deleted; 0 means a row matched and the record was rewritten or updated.
    ''' </summary>
    Private glfExcluir As Short
    ''' <summary>
    ''' Set while LeituraNivel fills the grid, so trgEvento_CellValidate skips the GRUPO_EVENTO
    ''' check for code changes during loading.
    ''' </summary>
    Private glfInLeitura As Boolean
    ''' <summary>
    ''' Text of the audit entry being built, passed to supLogAtualizacao after each insert, update
    ''' or delete.
    ''' </summary>
    Private glfDescricaoLog As String = ""
    ''' <summary>
    ''' Backing store for the grid, indexed from 1; slot 0 is unused and ReDim (0) means empty. In
    ''' event mode campo1 to campo5 hold code, description, nature label, ficha label and avaliação
    ''' S/N. In occurrence mode they hold code, description, cycle months, text code and, in campo6,
    ''' the eSocial grade code. In level mode only code and description are used.
    ''' </summary>
    Private glfEvento() As typQualquer
    ''' <summary>
    ''' Copy of the rows exactly as loaded, with the same 1-based indexing. Save uses its size to
    ''' tell rows that existed at load time from rows added since, and reads it for the old values
    ''' written to the log.
    ''' </summary>
    Private glfArrayAnterior() As typQualquer
    ''' <summary>
    ''' Created lazily through glfValida; it supplies the eSocial education-grade lookup used by
    ''' column 8.
    ''' </summary>
    Private glfValidaInstancia As clseSocialValida

    Private snpEvento As DAORecordset
    ''' <summary>
    ''' Used by LeituraNivel for levels and also by LeituraOcorrencia for occurrences; each loader
    ''' closes it in a Finally block.
    ''' </summary>
    Private snpNivel As DAORecordset
    Private snpEventoOcorrencia As DAORecordset

    ''' <summary>
    ''' The grid shows these labels, not database codes. Loading maps P/S to Pessoal/Sim, and saving
    ''' maps them back to P/C and S/N by exact comparison with these same constants.
    ''' </summary>
    Private Const CN_CONTRATO As String = "Contratual"
    Private Const CN_PESSOA As String = "Pessoal"
    Private Const CN_SIM As String = "Sim"
    Private Const CN_NAO As String = "Não"

    ''' <summary>
    ''' Creates the validation object on first read, so the grid and lookups can use it without a
    ''' setup step. Assigning Nothing through the setter makes the next read build a fresh one.
    ''' </summary>
    Private Property glfValida As clseSocialValida
        Get
            If glfValidaInstancia Is Nothing Then
                glfValidaInstancia = New clseSocialValida
            End If
            Return glfValidaInstancia
        End Get
        Set(ByVal value As clseSocialValida)
            glfValidaInstancia = value
        End Set
    End Property

    '-----------------------------------------------------------------------------
    'OBJETIVO:  VERIFICA SE O NIVEL INFORMADO JA ESTA CADASTRADO NA TABELA: GRUPO_EVENTO
    'PARAMETROS: NIVEL COMPOSTO
    'RETORNO:
    'REVISOES:  05/10/2006
    '-----------------------------------------------------------------------------
    Private Function funInNivelUtilizado(ByVal parcdNivel As Short) As Boolean
        Dim wst As String
        Dim wobjClass As New clsContainer

        ' The level is concatenated as a number, so for parcdNivel 7 the query reads "... WHERE
        ' CD_NIVEL = 7".
        wst = "SELECT TOP 1 CD_NIVEL FROM GRUPO_EVENTO WHERE CD_NIVEL = " & parcdNivel

        ' When the container load fails, the function exits with its default False, the same
        ' result as "not used".
        If wobjClass.LoadFromSQL(wst, glbDatabaseEmpresaODBC, 0, False) = False Then Exit Function

        ' True as soon as the TOP 1 query returned any row.
        funInNivelUtilizado = (wobjClass.Count > 0)


    End Function

    ''' <summary>
    ''' Opens the generic lookup for events and, on a choice, fixes the event so the user can move
    ''' on to its occurrences.
    ''' </summary>
    Public Sub mskcdEvento_ButtonClick()

        Try

            ' supConsultaTabela reads its title, columns, widths, return field and SQL from these
            ' shared globals, so every one must be set before the call.
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Evento"
            glbNomeTabela = "Evento"
            glbCampo = "[cdEvento] @[dsEvento][inNaturezaEvento][inFichaRegistro]"
            glbNomeColunas = "[Código] [Descrição] [Natureza] [Ficha]"
            glbTamanhoColunas = "7 50 8 14"
            glbRetorno = "cdEvento"
            glbSQL = "SELECT CdEvento, DsEvento, InNaturezaEvento, InFichaRegistro" & " FROM Evento ORDER BY DsEvento"


            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was cancelled, and focus returns to the
            ' event field.
            If glbItemSelect <> "" Then

                mskcdEvento.Text = glbItemSelect

                ' glbItemSelect is reused to hold ProcuraEvento's result, which the next lines
                ' treat as the nature code. With "P" the description ends with " (Pessoal) - P";
                ' any other value gives Contratual.
                glbItemSelect = ProcuraEvento(Val(mskcdEvento.Text))
                mskcdEvento.Description = Trim(supRetiraRetorno)
                mskcdEvento.Description += " (" & If(glbItemSelect = "P", CN_PESSOA, CN_CONTRATO) & ") - " & glbItemSelect

                ' Locking the event field here keeps mskcdEvento.Text stable for the occurrence
                ' queries, which filter on it.
                mskcdEvento.Enabled = False

                mskcdOcorrencia.Enabled = True
                ' Saving is enabled only when supPermiteGravacao allows it for this form.
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                Call supVoltaCampo(mskcdOcorrencia)
            Else
                Call supVoltaCampo(mskcdEvento)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the lookup of occurrences belonging to the event currently in mskcdEvento and, on a
    ''' choice, loads that occurrence's levels into the grid.
    ''' </summary>
    Public Sub mskcdOcorrencia_ButtonClick()

        Try

            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Ocorrência"
            glbNomeTabela = "EventoOcorrencia"
            glbCampo = "[cdOcorrencia] @[dsOcorrencia][cdTexto][nrCiclo]"
            glbNomeColunas = "[Código] [Descrição] [Texto] [Meses do Ciclo]"
            glbTamanhoColunas = "7 50 5 14"
            glbRetorno = "cdOcorrencia"
            ' Filters by Val of the event field, so a blank event field gives cdEvento = 0.
            glbSQL = "SELECT * from EventoOcorrencia where cdEvento = " & Val(mskcdEvento.Text) & " order by dsOcorrencia"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                mskcdOcorrencia.Text = glbItemSelect

                ' After ProcuraEventoOcorrencia, the two successive supRetiraRetorno calls fill
                ' the occurrence description and then the months field, in that order.
                glbItemSelect = ProcuraEventoOcorrencia(Val(mskcdEvento.Text), Val(mskcdOcorrencia.Text))
                mskcdOcorrencia.Description = supRetiraRetorno()
                msknrmeses.Text = supRetiraRetorno

                ' LeituraNivel switches the grid to level mode (glfTabela = 3), so the next save
                ' writes EventoOcorrenciaNivel.
                Call LeituraNivel()

                mskcdOcorrencia.Enabled = False
            Else
                mskcdOcorrencia.Enabled = True
                Call supVoltaCampo(mskcdOcorrencia)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks required cells, then rewrites the table selected by glfTabela from glfEvento inside
    ''' one transaction, logging each change. On success the form is cleared back one stage.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim wst As String
        Dim wintLoop As Integer
        Dim wintInd As Short
        Dim wintIndice As Short
        Dim wbolConseguiu As Boolean
        'FT00139
        Dim wintContLinha As Short

        Try

            ' Columns 3 and 4 are visible only in event mode; these two checks look at the current
            ' row only.
            If TrgEvento.ColumnVisible(3) = True Then
                If glfEvento(TrgEvento.RowIndex).campo3 = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Call supVoltaCampo(TrgEvento)
                    TrgEvento.ColumnIndex = 3
                    Exit Sub
                End If
            End If

            If TrgEvento.ColumnVisible(4) = True Then
                If glfEvento(TrgEvento.RowIndex).campo4 = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Call supVoltaCampo(TrgEvento)
                    TrgEvento.ColumnIndex = 4
                    Exit Sub
                End If
            End If

            ' Column 8 is shown only for the instruction event (see LeituraOcorrencia). A row
            ' whose grade code is the string "0" blocks saving and puts the cursor on that row's
            ' column 8.
            For wintContLinha = 1 To UBound(glfEvento)
                If TrgEvento.ColumnVisible(8) = True Then
                    If glfEvento(wintContLinha).campo6 = "0" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Call supVoltaCampo(TrgEvento)
                        TrgEvento.RowIndex = wintContLinha
                        TrgEvento.ColumnIndex = 8
                        Exit Sub
                    End If
                End If
            Next

            ' The permission check runs before the transaction opens, so a refusal leaves nothing
            ' to roll back.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            Call supBeginTrans()

            ' Any exception in this block rolls back and is rethrown to the outer handler. Failed
            ' statements roll back and leave directly.
            Try

                ' Event mode: first walks every stored event and either rewrites it from its
                ' matching grid row or deletes it with its children, then inserts grid rows whose
                ' codes are not yet stored.
                If glfTabela = 1 Then   ' Evento

                    wst = "SELECT CdEvento FROM Evento ORDER BY CdEvento"
                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpEvento) Then Exit Sub

                    Try
                        If Not snpEvento.EOF Then
                            snpEvento.MoveFirst()
                            While Not snpEvento.EOF
                                ' Assume deletion until a grid row with the same code is found.
                                glfExcluir = -1

                                For wintLoop = 1 To UBound(glfEvento)

                                    ' The scan stops at the first row with no numeric code, which
                                    ' is normally the blank trailing row added for new entries.
                                    If Val(glfEvento(wintLoop).campo1) = 0 Then
                                        Exit For
                                    End If

                                    ' On a match the record is replaced by DELETE followed by
                                    ' INSERT of the grid values rather than by UPDATE.
                                    If snpEvento("cdEvento").Value = CShort(glfEvento(wintLoop).campo1) Then

                                        wst = "DELETE FROM Evento WHERE CdEvento = " & snpEvento("cdEvento").Value
                                        If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                            Call supRollback()
                                            Exit Sub
                                        End If

                                        wst = "INSERT INTO Evento ("
                                        wst = wst & "CdEvento, "
                                        wst = wst & "DsEvento, "
                                        wst = wst & "InNaturezaEvento, "
                                        wst = wst & "InFichaRegistro,"
                                        wst = wst & "InAvaliacao) VALUES ("

                                        wst = wst & glfEvento(wintLoop).campo1 & ", "
                                        wst = wst & Chr(34) & supDuplicaAspas(glfEvento(wintLoop).campo2) & Chr(34) & ", "
                                        ' Labels are mapped back to codes: Pessoal becomes P and
                                        ' anything else C; Sim becomes S and anything else N;
                                        ' avaliação "S" is stored as -1 and anything else as 0.
                                        wst = wst & "'" & If(glfEvento(wintLoop).campo3 = CN_PESSOA, "P", "C") & "', "
                                        wst = wst & "'" & If(glfEvento(wintLoop).campo4 = CN_SIM, "S", "N") & "',"
                                        wst = wst & If(glfEvento(wintLoop).campo5 = "S", -1, 0) & ")"

                                        If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                            Call supRollback()
                                            Exit Sub
                                        End If

                                        ' The log pairs the new code with the before-values at the
                                        ' same index in glfArrayAnterior, the snapshot taken when
                                        ' the grid was loaded.
                                        glfDescricaoLog = "ALT EVENTO - Evento:" & glfEvento(wintLoop).campo1
                                        glfDescricaoLog += " ;Descrição:" & glfArrayAnterior(wintLoop).campo2
                                        glfDescricaoLog += " ;Natureza:" & glfArrayAnterior(wintLoop).campo3
                                        glfDescricaoLog += " ;Ficha:" & glfArrayAnterior(wintLoop).campo4
                                        glfDescricaoLog += " ;Avaliação:" & glfArrayAnterior(wintLoop).campo5
                                        Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))

                                        glfExcluir = 0
                                        Exit For
                                    End If

                                Next

                                ' An event with no grid row is removed children first: its
                                ' occurrences, then its levels, then the event itself.
                                If glfExcluir <> 0 Then

                                    wst = "DELETE FROM EventoOcorrencia WHERE cdEvento=" & snpEvento("cdEvento").Value
                                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                        Call supRollback()
                                        Exit Sub
                                    End If

                                    wst = "DELETE FROM EventoOcorrenciaNivel WHERE cdEvento=" & snpEvento("cdEvento").Value
                                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                        Call supRollback()
                                        Exit Sub
                                    End If

                                    wst = "DELETE FROM Evento WHERE CdEvento = " & snpEvento("cdEvento").Value
                                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                        Call supRollback()
                                        Exit Sub
                                    End If

                                    glfDescricaoLog = "EXC EVENTO - Evento:" & snpEvento("cdEvento").Value

                                    Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))
                                End If

                                snpEvento.MoveNext()
                            End While
                        End If
                    Finally
                        snpEvento.Close()
                    End Try

                    ' Second pass for inclusions: each grid row up to the first blank code is
                    ' inserted only if its code is still absent after the first pass.
                    For wintLoop = 1 To UBound(glfEvento)

                        If glfEvento(wintLoop).campo1 = "" Then
                            Exit For
                        End If

                        wst = String.Format("SELECT TOP 1 CdEvento FROM Evento WHERE CdEvento = {0}", CShort(glfEvento(wintLoop).campo1))

                        If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpEvento) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        Try
                            ' EOF on the lookup means the code does not exist, so wbolConseguiu
                            ' True triggers the insert.
                            wbolConseguiu = snpEvento.EOF
                        Finally
                            snpEvento.Close()
                        End Try

                        If wbolConseguiu Then
                            wst = "INSERT INTO Evento ("
                            wst = wst & "CdEvento, "
                            wst = wst & "DsEvento, "
                            wst = wst & "InNaturezaEvento, "
                            wst = wst & "InFichaRegistro,"
                            wst = wst & "InAvaliacao) VALUES ("


                            wst = wst & CStr(CShort(glfEvento(wintLoop).campo1)) & ", "
                            wst = wst & Chr(34) & supDuplicaAspas(glfEvento(wintLoop).campo2) & Chr(34) & ", "
                            wst = wst & "'" & If(glfEvento(wintLoop).campo3 = CN_PESSOA, "P", "C") & "', "
                            wst = wst & "'" & If(glfEvento(wintLoop).campo4 = CN_SIM, "S", "N") & "',"
                            wst = wst & If(glfEvento(wintLoop).campo5 = "S", -1, 0) & ")"
                            If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                Call supRollback()
                                Exit Sub
                            End If

                            glfDescricaoLog = "INC EVENTO - Evento:" & glfEvento(wintLoop).campo1
                            glfDescricaoLog += " ;Descrição:" & glfEvento(wintLoop).campo2
                            glfDescricaoLog += " ;Natureza:" & glfEvento(wintLoop).campo3
                            glfDescricaoLog += " ;Ficha:" & glfEvento(wintLoop).campo4
                            glfDescricaoLog += " ;Avaliação:" & glfEvento(wintLoop).campo5
                            Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))
                        End If
                    Next

                ElseIf glfTabela = 2 Then 'Ocorrência

                    ' Occurrence mode follows the same two passes, limited to the occurrences of
                    ' the event in mskcdEvento, but matched records are updated in place instead
                    ' of deleted and reinserted.
                    wst = "SELECT CdEvento, CdOcorrencia FROM EventoOcorrencia " & _
                          "WHERE cdEvento=" & Val(mskcdEvento.Text)

                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpEventoOcorrencia) Then Exit Sub

                    Try
                        If Not snpEventoOcorrencia.EOF Then

                            snpEventoOcorrencia.MoveFirst()

                            While Not snpEventoOcorrencia.EOF
                                glfExcluir = -1

                                For wintLoop = 1 To UBound(glfEvento)

                                    If Val(glfEvento(wintLoop).campo1) = 0 Then
                                        Exit For
                                    End If

                                    ' Rows are matched on the occurrence code alone, since the
                                    ' query already restricts the event.
                                    If snpEventoOcorrencia("cdOcorrencia").Value = CShort(glfEvento(wintLoop).campo1) Then
                                        glfExcluir = 0
                                        ' campo3 carries the cycle months, campo4 the text code
                                        ' and campo6 the eSocial grade; Val turns blanks into 0.
                                        wst = "UPDATE EventoOcorrencia SET "
                                        wst = wst & "dsOcorrencia = " & Chr(34) & supDuplicaAspas(glfEvento(wintLoop).campo2) & Chr(34) & ", "
                                        wst = wst & "nrCiclo = " & CStr(Val(glfEvento(wintLoop).campo3)) & ", "
                                        wst = wst & "CdTexto = " & CStr(Val(glfEvento(wintLoop).campo4)) & ", "
                                        ' Grau de instrução eSocial Inclusão
                                        wst = wst & "cdGrauInstrucaoEsocial = " & CStr(Val(glfEvento(wintLoop).campo6)) & " "
                                        wst = wst & "WHERE CdEvento = " & snpEventoOcorrencia("cdEvento").Value & " "
                                        wst = wst & "AND CdOcorrencia = " & snpEventoOcorrencia("cdOcorrencia").Value

                                        If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                            Call supRollback()
                                            Exit Sub
                                        End If
                                        ' Grau de instrução eSocial Inclusão
                                        glfDescricaoLog = "ALT EVENTO OCORRENCIA - Evento:" & snpEventoOcorrencia("cdEvento").Value
                                        glfDescricaoLog += " ;Ocorrência:" & snpEventoOcorrencia("cdOcorrencia").Value
                                        glfDescricaoLog += " ;Descrição:" & glfArrayAnterior(wintLoop).campo2
                                        glfDescricaoLog += " ;Ciclo:" & glfArrayAnterior(wintLoop).campo3
                                        glfDescricaoLog += " ;Texto:" & glfArrayAnterior(wintLoop).campo4
                                        glfDescricaoLog += " ;Grau de Intrução eSocial:" & glfArrayAnterior(wintLoop).campo6

                                        Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))
                                        Exit For
                                    End If
                                Next

                                ' An occurrence missing from the grid loses its levels first and
                                ' then itself.
                                If glfExcluir <> 0 Then

                                    wst = "DELETE FROM EventoOcorrenciaNivel "
                                    wst = wst & " WHERE cdEvento=" & snpEventoOcorrencia("cdEvento").Value
                                    wst = wst & " AND  cdOcorrencia=" & snpEventoOcorrencia("cdOcorrencia").Value

                                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                        Call supRollback()
                                        Exit Sub
                                    End If

                                    wst = "DELETE FROM EventoOcorrencia "
                                    wst = wst & "WHERE CdEvento = " & snpEventoOcorrencia("cdEvento").Value & " "
                                    wst = wst & "AND CdOcorrencia = " & snpEventoOcorrencia("cdOcorrencia").Value
                                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                        Call supRollback()
                                        Exit Sub
                                    End If

                                    glfDescricaoLog = "EXC EVENTO OCORRENCIA - Evento:" & snpEventoOcorrencia("cdEvento").Value
                                    glfDescricaoLog += " ;Ocorrência:" & snpEventoOcorrencia("cdOcorrencia").Value

                                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                                End If

                                snpEventoOcorrencia.MoveNext()
                            End While

                        End If
                    Finally
                        snpEventoOcorrencia.Close()
                    End Try

                    ' Inserts occurrences whose code is not yet stored for this event.
                    For wintLoop = 1 To UBound(glfEvento)

                        If glfEvento(wintLoop).campo1 = "" Then
                            Exit For
                        End If

                        wst = "SELECT CdEvento FROM EventoOcorrencia WHERE "
                        wst = wst & "cdEvento=" & Val(mskcdEvento.Text) & " AND cdOcorrencia=" & CStr((CShort(glfEvento(wintLoop).campo1)))

                        If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpEventoOcorrencia) Then
                            Exit Sub
                        End If

                        Try

                            wbolConseguiu = snpEventoOcorrencia.EOF
                        Finally
                            snpEventoOcorrencia.Close()
                        End Try

                        ' The column list puts cdGrauInstrucaoEsocial before NrCiclo, so the
                        ' values follow that order: text, grade, then cycle.
                        If wbolConseguiu Then
                            wst = "INSERT INTO EventoOcorrencia ("
                            wst = wst & "CdEvento, "
                            wst = wst & "CdOcorrencia, "
                            wst = wst & "DsOcorrencia, "
                            wst = wst & "CdTexto, "
                            ' Grau de instrução eSocial Inclusão
                            wst = wst & "cdGrauInstrucaoEsocial, "
                            wst = wst & "NrCiclo) VALUES ("

                            wst = wst & Val(mskcdEvento.Text) & ", "
                            wst = wst & Val(glfEvento(wintLoop).campo1) & ", "
                            wst = wst & Chr(34) & supDuplicaAspas(glfEvento(wintLoop).campo2) & Chr(34) & ", "
                            wst = wst & Val(glfEvento(wintLoop).campo4) & ", "
                            ' Grau de instrução eSocial Inclusão
                            wst = wst & Val(glfEvento(wintLoop).campo6) & ", "
                            wst = wst & Val(glfEvento(wintLoop).campo3) & ")"
                            If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                                Call supRollback()
                                Exit Sub
                            End If
                            ' Grau de instrução eSocial Inclusão
                            glfDescricaoLog = "INC EVENTO OCORRENCIA- Evento:" & Val(mskcdEvento.Text)
                            glfDescricaoLog += " ;Ocorrência:" & glfEvento(wintLoop).campo1
                            glfDescricaoLog += " ;Descrição:" & glfEvento(wintLoop).campo2
                            glfDescricaoLog += " ;Ciclo:" & glfEvento(wintLoop).campo3
                            glfDescricaoLog += " ;Texto:" & glfEvento(wintLoop).campo4
                            glfDescricaoLog += " ;Grau de Instrução eSocial:" & glfEvento(wintLoop).campo6
                            Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))
                        End If
                    Next

                Else    ' Nível

                    ' Level mode replaces the whole set: every level of this event and occurrence
                    ' is deleted, and the grid rows are inserted again.
                    wst = String.Format("DELETE * FROM  EventoOcorrenciaNivel WHERE cdEvento = {0} AND cdOcorrencia={1}", Val(mskcdEvento.Text), Val(mskcdOcorrencia.Text))

                    If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                        Call supRollback()
                        Exit Sub
                    End If

                    ' Insertion stops at the first row with an empty code.
                    For wintLoop = 1 To UBound(glfEvento)

                        If glfEvento(wintLoop).campo1 = "" Then
                            Exit For
                        End If

                        wst = "INSERT INTO EventoOcorrenciaNivel ("
                        wst = wst & "CdEvento, "
                        wst = wst & "CdOcorrencia, "
                        wst = wst & "CdNivel, "
                        wst = wst & "DsNivel) VALUES ("
                        wst = wst & Val(mskcdEvento.Text) & ", "
                        wst = wst & Val(mskcdOcorrencia.Text) & ", "
                        wst = wst & Val(glfEvento(wintLoop).campo1) & ", "
                        wst = wst & Chr(34) & supDuplicaAspas(glfEvento(wintLoop).campo2) & Chr(34) & ")"


                        If Not supCreateRecordset(wst, 0, glbDatabase, glbDataBaseODBC, dbSQLPassThrough, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If

                        ' Only rows at indexes past the snapshot size are logged as inclusions.
                        ' With 2 levels loaded and 3 grid rows, only row 3 gets an INC entry.
                        If wintLoop > UBound(glfArrayAnterior) Then
                            glfDescricaoLog = "INC EVENTO OCORRENCIA NIVEL - Evento:" & Val(mskcdEvento.Text)
                            glfDescricaoLog += " ;Ocorrência:" & Val(mskcdOcorrencia.Text)
                            glfDescricaoLog += " ;Nivel:" & glfEvento(wintLoop).campo1
                            glfDescricaoLog += " ;Descricão:" & glfEvento(wintLoop).campo2

                            Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))
                        End If
                    Next

                    ' Each loaded level is searched in the grid by code. wintInd stays 3 when the
                    ' code is gone (logged as deletion), becomes 2 when the description changed
                    ' (logged as change with the old description), and 0 when unchanged.
                    For wintIndice = 1 To UBound(glfArrayAnterior)
                        wintInd = 3
                        For wintLoop = 1 To UBound(glfEvento)

                            If glfEvento(wintLoop).campo1 = glfArrayAnterior(wintIndice).campo1 Then

                                If glfEvento(wintLoop).campo2 <> glfArrayAnterior(wintIndice).campo2 Then
                                    wintInd = 2
                                Else
                                    wintInd = 0
                                End If

                                Exit For

                            End If

                        Next

                        If wintInd = 3 Then

                            glfDescricaoLog = "EXC EVENTO OCORRENCIA NIVEL - Evento:" & Val(mskcdEvento.Text)
                            glfDescricaoLog += " ;Ocorrência:" & Val(mskcdOcorrencia.Text)
                            glfDescricaoLog += " ;Nivel:" & glfArrayAnterior(wintIndice).campo1
                            glfDescricaoLog += " ;Descricão:" & glfArrayAnterior(wintIndice).campo2

                            Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))

                        ElseIf wintInd = 2 Then

                            glfDescricaoLog = "ALT EVENTO OCORRENCIA NIVEL - Evento:" & Val(mskcdEvento.Text)
                            glfDescricaoLog += " ;Ocorrência:" & Val(mskcdOcorrencia.Text)
                            glfDescricaoLog += " ;Nivel:" & glfArrayAnterior(wintIndice).campo1
                            glfDescricaoLog += " ;Descricão:" & glfArrayAnterior(wintIndice).campo2

                            Call supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(glfDescricaoLog))
                        End If

                    Next

                End If

                ' The commit is reached only when every statement for the chosen mode succeeded.
                Call supCommitTrans()

            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            ' Runs after the commit and before the form is cleared.
            Call DeletaFiltroResultadoCod(0, 0, 21)

            ' Clearing after save goes back one stage, as described in Limpa_Form.
            Call sbbButtonBar_Limpa()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints every event with its occurrences and each occurrence's levels, one detail line per
    ''' level. Empty branches still produce a line with blank columns.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim wst As String
        Dim wsnpCdEvento As DAORecordset = Nothing
        Dim wsnpCdOcorrencia As DAORecordset = Nothing
        Dim wsnpCdNivel As DAORecordset = Nothing

        Try

            ' With no events at all, or no level rows in any occurrence, the report is not
            ' started.
            If Not supCreateRecordset("SELECT  * FROM evento order by cdEvento", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wsnpCdEvento) Then Exit Sub

            If wsnpCdEvento.EOF Then
                Call supSMsgBox("Não existe Evento cadastrado.", vbExclamation)
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT  * FROM EventoOcorrenciaNivel order by cdEvento", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wsnpCdNivel) Then Exit Sub

            If wsnpCdNivel.EOF Then
                Call supSMsgBox("Não existe Nível cadastrado.", vbExclamation)
                Exit Sub
            End If

            ' The header text carries the company name and the reference date formatted as
            ' month/year, each wrapped in the <@ @> markers.
            If supInicializaRelatorio(148, _
                                      "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then Exit Sub

            While Not wsnpCdEvento.EOF

                ' glbRelatorioCancelado is checked at each of the three loop levels, so cancelling
                ' stops at the next record.
                If glbRelatorioCancelado Then Exit While

                wst = ""

                Call supImprimeLinha(wst, "")

                ' Event columns 1 to 5 are set once per event and are not reset here between
                ' detail lines, so each detail line of the event carries them.
                glbColunas(1).dsTexto = wsnpCdEvento("cdEvento").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = wsnpCdEvento("dsEvento").Value
                glbColunas(4).dsTexto = If(wsnpCdEvento("inNaturezaEvento").Value = "C", "Con", "Pes")
                glbColunas(5).dsTexto = If(wsnpCdEvento("InFichaRegistro").Value = "S", CN_SIM, CN_NAO)
                glbColunas(6).dsTexto = " "

                ' Occurrence and level columns are blanked up front so values from the previous
                ' event do not leak into this one.
                glbColunas(7).dsTexto = " "
                glbColunas(8).dsTexto = " "
                glbColunas(9).dsTexto = " "
                glbColunas(10).dsTexto = " "
                glbColunas(11).dsTexto = " "
                glbColunas(12).dsTexto = " "
                glbColunas(13).dsTexto = " "
                glbColunas(14).dsTexto = " "
                glbColunas(15).dsTexto = " "

                ' The occurrence recordset is reopened for each event, and the level recordset for
                ' each occurrence, inside the loops.
                If Not supCreateRecordset("SELECT  * FROM EventoOcorrencia " & _
                " WHERE cdEvento=" & wsnpCdEvento("cdEvento").Value & " " & _
                "order by cdOcorrencia", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wsnpCdOcorrencia) Then Exit Sub

                If Not wsnpCdOcorrencia.EOF Then
                    While Not wsnpCdOcorrencia.EOF

                        If glbRelatorioCancelado Then Exit While

                        ' ****Impressão dos dados do 1o Grid *******
                        glbColunas(6).dsTexto = wsnpCdOcorrencia("cdOcorrencia").Value
                        glbColunas(8).dsTexto = wsnpCdOcorrencia("dsOcorrencia").Value
                        glbColunas(9).dsTexto = wsnpCdOcorrencia("CdTexto").Value
                        glbColunas(11).dsTexto = wsnpCdOcorrencia("nrCiclo").Value

                        If Not supCreateRecordset("SELECT * FROM EventoOcorrenciaNivel " & _
                        " WHERE cdEvento=" & wsnpCdEvento("cdEvento").Value & _
                        " AND cdOcorrencia=" & wsnpCdOcorrencia("cdOcorrencia").Value & _
                        " order by cdNivel", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wsnpCdNivel) Then Exit Sub

                        If Not wsnpCdNivel.EOF Then
                            While Not wsnpCdNivel.EOF

                                If glbRelatorioCancelado Then Exit While

                                ' ****Impressão dos dados do 2o Grid *******
                                glbColunas(13).dsTexto = wsnpCdNivel("cdNivel").Value
                                glbColunas(15).dsTexto = wsnpCdNivel("dsNivel").Value

                                Call supMontaImprimeLinhaDetalhe()

                                wsnpCdNivel.MoveNext()

                            End While

                        Else

                            ' An occurrence with no levels still prints one line, with blank level
                            ' columns.
                            glbColunas(13).dsTexto = " "
                            glbColunas(15).dsTexto = " "

                            Call supMontaImprimeLinhaDetalhe()

                        End If

                        wsnpCdOcorrencia.MoveNext()

                    End While

                Else

                    ' An event with no occurrences still prints one line, carrying only event
                    ' data.
                    glbColunas(6).dsTexto = " "
                    glbColunas(8).dsTexto = " "
                    glbColunas(9).dsTexto = " "
                    glbColunas(11).dsTexto = " "
                    Call supMontaImprimeLinhaDetalhe()

                End If

                wsnpCdEvento.MoveNext()

            End While

            Call supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Each recordset is closed only if it was ever opened, since all three start as
            ' Nothing.
            If wsnpCdEvento IsNot Nothing Then
                wsnpCdEvento.Close()
            End If
            If wsnpCdOcorrencia IsNot Nothing Then
                wsnpCdOcorrencia.Close()
            End If
            If wsnpCdNivel IsNot Nothing Then
                wsnpCdNivel.Close()
            End If
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' All clearing logic lives in Limpa_Form; this wrapper only adds error handling for
            ' the button bar.
            Call Limpa_Form()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row from glfEvento by shifting each later row up one slot and
    ''' shrinking the array by one.
    ''' </summary>
    Private Sub excluilinha()

        Dim wintLoop As Integer

        ' Row 0 is no data row, so nothing is removed.
        If TrgEvento.RowIndex <= 0 Then
            Exit Sub
        End If

        ' Example: with 4 rows and row 2 deleted, rows 3 and 4 move to slots 2 and 3, and the
        ' array is cut to 3.
        For wintLoop = TrgEvento.RowIndex + 1 To TrgEvento.Rows
            glfEvento(wintLoop - 1).campo1 = glfEvento(wintLoop).campo1
            glfEvento(wintLoop - 1).campo2 = glfEvento(wintLoop).campo2
            glfEvento(wintLoop - 1).campo3 = glfEvento(wintLoop).campo3
            glfEvento(wintLoop - 1).campo4 = glfEvento(wintLoop).campo4
            glfEvento(wintLoop - 1).campo5 = glfEvento(wintLoop).campo5
        Next

        ReDim Preserve glfEvento(UBound(glfEvento) - 1)

        ' The grid is never left empty: removing the last row adds a blank one.
        If UBound(glfEvento) = 0 Then
            Call IncluiNovaLinha()
            Exit Sub
        End If

        ' Rows is kept equal to UBound(glfEvento), since Fetch indexes glfEvento by row number.
        TrgEvento.Rows = UBound(glfEvento)
        TrgEvento.Refresh(0)


    End Sub

    ''' <summary>
    ''' Sets up the grid once: help buttons on columns 3 and 5, and a value list on column 7 pairing
    ''' stored S/N codes with the Sim/Não labels.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(form)

            glfPrimeiraVez = True
            TrgEvento.Column(3).HelpButton = True ' A Variavel HelpButton
            TrgEvento.Column(5).HelpButton = True   ' Returna o Valor True quando clicado o Botão de Ajuda
            TrgEvento.VListColumn = 7                  ' na coluna em questão
            TrgEvento.VListStyle = 17
            TrgEvento.VListData(1) = "S"
            TrgEvento.VListText(1) = CN_SIM
            TrgEvento.VListData(2) = "N"
            TrgEvento.VListText(2) = CN_NAO

            ' The first real reset of fields and grid happens later, in the first Form_Paint.
            Call supLimpaForm(form)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()

        Try

            ' The flag is cleared before Limpa_Form runs, so an error in it cannot repeat the
            ' reset on each paint.
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                Call Limpa_Form()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one empty slot and keeps the grid row count equal to the array's upper bound;
    ''' callers use it to give the user a blank line to type into.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve glfEvento(UBound(glfEvento) + 1)
        TrgEvento.Rows = UBound(glfEvento)

        TrgEvento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Loads every event into glfEvento and the snapshot, showing the nature, ficha and avaliação
    ''' columns and hiding the occurrence columns.
    ''' </summary>
    Private Sub LeituraEvento()

        TrgEvento.ColumnVisible(3) = True
        TrgEvento.ColumnVisible(4) = True
        TrgEvento.ColumnVisible(5) = False
        TrgEvento.ColumnVisible(6) = False
        TrgEvento.ColumnVisible(7) = True
        TrgEvento.ColumnVisible(8) = False

        If Not supCreateRecordset("SELECT * FROM Evento ORDER BY CdEvento ", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpEvento) Then Exit Sub

        ' Both arrays are emptied only after the query succeeded; on failure they keep their
        ' previous contents.
        ReDim glfArrayAnterior(0)
        ReDim glfEvento(0)

        Try

            If Not snpEvento.EOF Then
                While Not snpEvento.EOF

                    ReDim Preserve glfEvento(UBound(glfEvento) + 1)

                    glfEvento(UBound(glfEvento)).campo1 = snpEvento("cdEvento").Value
                    glfEvento(UBound(glfEvento)).campo2 = If(IsNull(snpEvento("dsEvento").Value), "", snpEvento("dsEvento").Value)
                    ' Database codes become labels: P becomes Pessoal and any other value
                    ' Contratual; S becomes Sim; -1 in InAvaliacao becomes S.
                    glfEvento(UBound(glfEvento)).campo3 = If(snpEvento("inNaturezaEvento").Value = "P", CN_PESSOA, CN_CONTRATO)
                    glfEvento(UBound(glfEvento)).campo4 = If(snpEvento("InFichaRegistro").Value = "S", CN_SIM, CN_NAO)
                    glfEvento(UBound(glfEvento)).campo5 = If(snpEvento("InAvaliacao").Value = -1, "S", "N")

                    ' The snapshot entry is filled from the new grid entry at the same index, so
                    ' both arrays stay aligned index by index.
                    ReDim Preserve glfArrayAnterior(UBound(glfArrayAnterior) + 1)

                    glfArrayAnterior(UBound(glfArrayAnterior)).campo1 = glfEvento(UBound(glfEvento)).campo1
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo2 = glfEvento(UBound(glfEvento)).campo2
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo3 = glfEvento(UBound(glfEvento)).campo3
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo4 = glfEvento(UBound(glfEvento)).campo4
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo5 = glfEvento(UBound(glfEvento)).campo5

                    ' Rows grows with each record, and the cursor returns to row 1 after the final
                    ' refresh.
                    TrgEvento.Rows = UBound(glfEvento)
                    TrgEvento.RowIndex = UBound(glfEvento)
                    snpEvento.MoveNext()

                End While

                TrgEvento.Refresh(0)
                TrgEvento.RowIndex = 1
            Else
                ' An empty table still gets one blank row for input.
                Call IncluiNovaLinha()
            End If

        Finally
            snpEvento.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the levels of the chosen event and occurrence, switches the grid to level mode and
    ''' hides every column except code and description.
    ''' </summary>
    Private Sub LeituraNivel()

        glfInLeitura = True

        TrgEvento.ColumnVisible(3) = False
        TrgEvento.ColumnVisible(4) = False
        TrgEvento.ColumnVisible(5) = False
        TrgEvento.ColumnVisible(6) = False
        TrgEvento.ColumnVisible(7) = False
        TrgEvento.ColumnVisible(8) = False

        TrgEvento.Column(1).Header = "Nível"
        TrgEvento.Column(2).Header = "Descrição do Nível"

        ' Level mode must be set before loading, since validation and saving read glfTabela.
        glfTabela = 3

        If Not supCreateRecordset("Select * from EventoOcorrenciaNivel " & _
            "WHERE cdEvento=" & Val(mskcdEvento.Text) & _
            " AND cdOcorrencia=" & Val(mskcdOcorrencia.Text) & _
            " order by cdEvento, cdOcorrencia, cdNivel", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpNivel) Then
            Exit Sub

        End If

        ' Arrays are emptied only after the query succeeded, as in LeituraEvento.
        ReDim glfArrayAnterior(0)
        ReDim glfEvento(0)
        Try

            If Not snpNivel.EOF Then
                While Not snpNivel.EOF

                    ReDim Preserve glfEvento(UBound(glfEvento) + 1)
                    glfEvento(UBound(glfEvento)).campo1 = snpNivel("cdNivel").Value
                    glfEvento(UBound(glfEvento)).campo2 = If(IsNull(snpNivel("dsNivel").Value), "", snpNivel("dsNivel").Value)

                    ReDim Preserve glfArrayAnterior(UBound(glfArrayAnterior) + 1)
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo1 = glfEvento(UBound(glfEvento)).campo1
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo2 = glfEvento(UBound(glfEvento)).campo2

                    TrgEvento.Rows = UBound(glfEvento)
                    TrgEvento.RowIndex = UBound(glfEvento)
                    snpNivel.MoveNext()

                End While
                TrgEvento.Refresh(0)
                TrgEvento.RowIndex = 1
            Else
                Call IncluiNovaLinha()
            End If

        Finally
            snpNivel.Close()
        End Try

        ' Cleared after the Finally, so cell validation checks group usage again for the user's
        ' edits.
        glfInLeitura = False

    End Sub


    ''' <summary>
    ''' Loads every occurrence of the current event into glfEvento and the snapshot, showing the
    ''' text and cycle columns.
    ''' </summary>
    Private Sub LeituraOcorrencia()

        TrgEvento.ColumnVisible(5) = True
        TrgEvento.ColumnVisible(6) = True
        TrgEvento.ColumnVisible(7) = False


        ' The eSocial grade column appears only when the event code equals glbcdEventoInstrucao;
        ' the save check on column 8 depends on this.
        If Val(mskcdEvento.Text) <> glbcdEventoInstrucao Then
            TrgEvento.ColumnVisible(8) = False
        Else
            TrgEvento.ColumnVisible(8) = True
        End If

        ' Uses the snpNivel recordset even though it reads EventoOcorrencia.
        If Not supCreateRecordset("Select * from EventoOcorrencia where cdEvento=" & Val(mskcdEvento.Text) & " order by cdEvento, cdOcorrencia", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpNivel) Then
            Exit Sub
        End If

        ReDim glfArrayAnterior(0)
        ReDim glfEvento(0)

        Try
            If Not snpNivel.EOF Then
                While Not snpNivel.EOF

                    ReDim Preserve glfEvento(UBound(glfEvento) + 1)
                    glfEvento(UBound(glfEvento)).campo1 = snpNivel("cdOcorrencia").Value
                    glfEvento(UBound(glfEvento)).campo2 = If(IsNull(snpNivel("dsOcorrencia").Value), "", snpNivel("dsOcorrencia").Value)
                    ' campo3 takes the cycle and campo4 the text code, matching grid columns 6 and
                    ' 5 in Fetch.
                    glfEvento(UBound(glfEvento)).campo3 = snpNivel("nrCiclo").Value
                    glfEvento(UBound(glfEvento)).campo4 = snpNivel("CdTexto").Value
                    glfEvento(UBound(glfEvento)).campo6 = snpNivel("cdGrauInstrucaoEsocial").Value

                    ReDim Preserve glfArrayAnterior(UBound(glfArrayAnterior) + 1)
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo1 = glfEvento(UBound(glfEvento)).campo1
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo2 = glfEvento(UBound(glfEvento)).campo2
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo3 = glfEvento(UBound(glfEvento)).campo3
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo4 = glfEvento(UBound(glfEvento)).campo4
                    glfArrayAnterior(UBound(glfArrayAnterior)).campo6 = glfEvento(UBound(glfEvento)).campo6

                    TrgEvento.Rows = UBound(glfEvento)
                    TrgEvento.RowIndex = UBound(glfEvento)
                    snpNivel.MoveNext()

                End While
                TrgEvento.Refresh(0)
                TrgEvento.RowIndex = 1
            Else
                Call IncluiNovaLinha()
            End If

        Finally
            snpNivel.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form one stage at a time. If an event is fixed and the occurrence field is
    ''' locked, only the occurrence is cleared and focus returns to it; otherwise everything is
    ''' cleared and focus returns to the event field.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            msknrmeses.Text = ""

            ' Example: after editing the levels of event 5, Limpa keeps 5 in the event field and
            ' reopens the occurrence field; a second Limpa clears the event too.
            If mskcdOcorrencia.Enabled = False And mskcdEvento.Text <> "" Then
                mskcdOcorrencia.Enabled = True
                mskcdOcorrencia.Clear()
                Call supVoltaCampo(mskcdOcorrencia)
            Else
                mskcdEvento.Clear()
                mskcdEvento.Enabled = True
                mskcdOcorrencia.Enabled = False
                Call supVoltaCampo(mskcdEvento)
            End If

            ' The grid is emptied and then given one blank row through IncluiNovaLinha.
            ReDim glfEvento(0)
            TrgEvento.Rows = 0

            TrgEvento.Refresh(0)

            Call IncluiNovaLinha()

            ' Saving stays disabled until a Leave or lookup handler loads data again.
            sbbButtonBar.Buttons("Grava").Enabled = False

            glfInLeitura = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entering the event field puts the grid in event mode with event headers, even before any
    ''' data is loaded.
    ''' </summary>
    Public Sub mskcdEvento_Enter()

        Try

            glfTabela = 1

            mskcdEvento.Description = "Manut.Eventos: <Tab> Entra <Limpa> Retorna"
            mskcdOcorrencia.Clear()

            TrgEvento.Column(1).Header = "Evento"
            TrgEvento.Column(2).Header = "Descrição do Evento"
            TrgEvento.Column(3).Header = "Natureza"

            TrgEvento.ColumnVisible(5) = False
            TrgEvento.ColumnVisible(6) = False

            TrgEvento.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the chosen event code: blank or zero loads the full event table for editing; a valid
    ''' code is confirmed, and the occurrence field is opened.
    ''' </summary>
    Public Sub mskcdEvento_Leave()

        Try

            ' When focus moved to the button bar, processing is skipped so that the pressed button
            ' acts on the current state.
            If form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If supValidaCampo(mskcdEvento) = False Then
                Exit Sub
            End If

            ' The grid is cleared before branching, so a failed lookup below leaves an empty grid
            ' with one blank row.
            ReDim glfArrayAnterior(0)
            ReDim glfEvento(0)

            TrgEvento.Clear()

            TrgEvento.Rows = 0
            TrgEvento.Refresh(0)
            Call IncluiNovaLinha()

            ' Blank or zero means "edit events" rather than "pick one event".
            If mskcdEvento.Text = "" Or Val(mskcdEvento.Text) = 0 Then

                Call LeituraEvento()

                mskcdEvento.Enabled = False

                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)

                ' LeituraEvento rebuilt the arrays, so this adds the trailing blank row for new
                ' events after the loaded ones.
                Call IncluiNovaLinha()
                Call supVoltaCampo(TrgEvento)
                TrgEvento.ColumnIndex = 1

                VB6Methods.DoEvents6()

                Exit Sub

            End If

            ' An empty result from ProcuraEvento is treated as an unknown code; otherwise it is
            ' used as the nature code, as in the lookup button.
            glbItemSelect = ProcuraEvento(Val(mskcdEvento.Text))
            If glbItemSelect = "" Then
                Call supSMsgBox("Evento não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskcdEvento)
                Exit Sub
            End If
            mskcdEvento.Description = Trim(supRetiraRetorno)
            mskcdEvento.Description += " (" & If(glbItemSelect = "P", CN_PESSOA, CN_CONTRATO) & ") - " & glbItemSelect

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
            mskcdEvento.Enabled = False
            mskcdOcorrencia.Enabled = True
            Call supVoltaCampo(mskcdOcorrencia)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Entering the occurrence field switches the grid to occurrence mode, sets its headers, and
    ''' empties the grid and both arrays.
    ''' </summary>
    Public Sub mskcdOcorrencia_Enter()

        Try

            If IsNull(mskcdEvento.Text) Then
                Exit Sub
            End If

            glfTabela = 2

            mskcdOcorrencia.Description = "Manut.Ocorrências: <Tab> Entra  <Limpa> Retorna"

            TrgEvento.Column(1).Header = "Ocorrência"
            TrgEvento.Column(2).Header = "Descrição da Ocorrência"
            TrgEvento.Column(5).Header = "Texto"
            TrgEvento.Column(6).Header = "Meses do Ciclo"
            TrgEvento.ColumnVisible(3) = False
            TrgEvento.ColumnVisible(4) = False

            ReDim glfArrayAnterior(0)
            TrgEvento.Clear()
            ReDim glfEvento(0)
            TrgEvento.Rows = 0
            TrgEvento.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the chosen occurrence code: blank or zero lists all occurrences of the event for
    ''' editing; a valid code shows its description and months and loads its levels.
    ''' </summary>
    Public Sub mskcdOcorrencia_Leave()

        Try

            If supValidaCampo(mskcdOcorrencia) = False Then
                Exit Sub
            End If
            If mskcdOcorrencia.Text = "" Or Val(mskcdOcorrencia.Text) = 0 Then

                Call LeituraOcorrencia()

                mskcdOcorrencia.Enabled = False

                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                Call supVoltaCampo(TrgEvento)
                TrgEvento.ColumnIndex = 1
                Exit Sub
            End If


            ' An empty description from supRetiraRetorno after the lookup means the occurrence
            ' does not exist for this event.
            glbItemSelect = ProcuraEventoOcorrencia(Val(mskcdEvento.Text), Val(mskcdOcorrencia.Text))
            mskcdOcorrencia.Description = supRetiraRetorno()

            If mskcdOcorrencia.Description = "" Then
                Call supSMsgBox("Ocorrência não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskcdOcorrencia)
                Exit Sub
            Else

                ' When the looked-up value contains "@", the months field takes the four
                ' characters starting at position 2; otherwise it takes the whole value.
                If InStr(glbItemSelect, "@") > 0 Then
                    msknrmeses.Text = Mid(glbItemSelect, 2, 4)
                Else
                    msknrmeses.Text = glbItemSelect
                End If

            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)

            ' LeituraNivel sets level mode, so the next save writes EventoOcorrenciaNivel.
            Call LeituraNivel()

            mskcdOcorrencia.Enabled = False
            Call supVoltaCampo(TrgEvento)
            TrgEvento.ColumnIndex = 1

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' True when no EventoFuncional record in the company database uses the key of the grid's
    ''' current row. It returns False when the query cannot be opened, so a failure blocks deletion.
    ''' </summary>
    Private Function PodeExcluir() As Boolean

        Dim wintCodEvento As Short
        Dim wintCodOcorrencia As Short
        Dim wintCodNivel As Short
        Dim wst As String
        Dim wsnpPodeExcluir As DAORecordset = Nothing

        ' The key grows with the mode: the event from the row; then the event from the field plus
        ' the occurrence from the row; then event and occurrence from the fields plus the level
        ' from the row.
        Select Case glfTabela

            Case 1

                wintCodEvento = CShort(Val(glfEvento(TrgEvento.RowIndex).campo1))

            Case 2

                wintCodEvento = CShort(Val(mskcdEvento.Text))
                wintCodOcorrencia = CShort(Val(glfEvento(TrgEvento.RowIndex).campo1))

            Case 3

                wintCodEvento = CShort(Val(mskcdEvento.Text))
                wintCodOcorrencia = CShort(Val(mskcdOcorrencia.Text))
                wintCodNivel = CShort(Val(glfEvento(TrgEvento.RowIndex).campo1))

        End Select

        ' Example: in mode 2 with event 5 and row occurrence 3, the filter is "CdEvento = 5 AND
        ' cdOcorrencia=3".
        wst = "SELECT TOP 1 * FROM EventoFuncional WHERE "

        Select Case glfTabela

            Case 1

                wst = wst & "CdEvento = " & wintCodEvento

            Case 2

                wst = wst & "CdEvento = " & wintCodEvento & " AND cdOcorrencia=" & wintCodOcorrencia

            Case 3

                wst = wst & "CdEvento = " & wintCodEvento & " AND cdOcorrencia=" & wintCodOcorrencia & " AND cdNivel=" & wintCodNivel

        End Select

        If Not supCreateRecordset(wst, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, wsnpPodeExcluir) Then
            PodeExcluir = False
            Exit Function
        End If

        Try
            ' EOF means nothing references the key.
            PodeExcluir = wsnpPodeExcluir.EOF
        Finally
            wsnpPodeExcluir.Close()
        End Try

    End Function

    ''' <summary>
    ''' Same key building as PodeExcluir, but checked against GRUPO_EVENTO. True means the key is
    ''' not used there, and a failed query returns False.
    ''' </summary>
    Private Function funValidaGrupoEvento() As Boolean

        Dim wintCodEvento As Short
        Dim wintCodOcorrencia As Short
        Dim wintCodNivel As Short
        Dim wst As String
        Dim wsnp As DAORecordset = Nothing

        Select Case glfTabela

            Case 1

                wintCodEvento = CShort(Val(glfEvento(TrgEvento.RowIndex).campo1))

            Case 2

                wintCodEvento = CShort(Val(mskcdEvento.Text))
                wintCodOcorrencia = CShort(Val(glfEvento(TrgEvento.RowIndex).campo1))

            Case 3

                wintCodEvento = CShort(Val(mskcdEvento.Text))
                wintCodOcorrencia = CShort(Val(mskcdOcorrencia.Text))
                wintCodNivel = CShort(Val(glfEvento(TrgEvento.RowIndex).campo1))

        End Select

        wst = "SELECT TOP 1 * FROM GRUPO_EVENTO WHERE "

        Select Case glfTabela

            Case 1

                wst = wst & "CD_EVENTO = " & wintCodEvento

            Case 2

                wst = wst & "CD_EVENTO = " & wintCodEvento & " AND CD_OCORRENCIA = " & wintCodOcorrencia

            Case 3

                wst = wst & "CD_EVENTO = " & wintCodEvento & " AND CD_OCORRENCIA = " & wintCodOcorrencia & " AND CD_NIVEL = " & wintCodNivel

        End Select

        If Not supCreateRecordset(wst, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, wsnp) Then
            funValidaGrupoEvento = False
            Exit Function
        End If

        Try
            ' EOF means no group uses this event, occurrence or level.
            funValidaGrupoEvento = wsnp.EOF
        Finally
            wsnp.Close()
        End Try

    End Function

    ''' <summary>
    ''' Adds blank rows automatically as the user moves past the last row, so new entries never need
    ''' an explicit insert.
    ''' </summary>
    Public Sub trgEvento_CellChange()

        Try

            ' Level mode on column 6: at the last row a new row is added; otherwise the cursor
            ' moves to column 1 of the next row.
            If glfTabela = 3 AndAlso TrgEvento.ColumnIndex = 6 Then

                If TrgEvento.RowIndex = TrgEvento.Rows Then
                    Call IncluiNovaLinha()
                Else
                    TrgEvento.RowIndex += 1
                    TrgEvento.ColumnIndex = 1
                End If

            End If

            ' Event mode adds a new row only on the last row at column 4, and only when that row
            ' already has a code, so blank rows do not pile up.
            If (glfTabela = 1) AndAlso (TrgEvento.ColumnIndex = 4) AndAlso (TrgEvento.RowIndex = TrgEvento.Rows And glfEvento(TrgEvento.RowIndex).campo1 <> "") Then
                'FT00139
                Call IncluiNovaLinha()

            End If

            ' The shared cell-change handling runs after the local row logic in every case.
            Call supTGCellChange(TrgEvento)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Help-button lookups: column 5 chooses a report text and column 8 an eSocial education grade;
    ''' on a choice the value is written into the current cell.
    ''' </summary>
    Public Sub TrgEvento_ButtonClick()

        Try

            Select Case TrgEvento.ColumnIndex

                Case 5 'Textos

                    glbNomeDatabase = ""
                    ' The text lookup uses the company database connection, unlike the event and
                    ' occurrence lookups.
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Texto de Relatório Legal"
                    glbNomeTabela = "Texto"
                    glbCampo = "[cdTexto][nmTexto]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdTexto"
                    glbSQL = "SELECT cdTexto, nmTexto from Texto"

                    Call supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then

                        Call supTGItemSelect(TrgEvento)

                        ' The TAB moves off the cell, so the written value goes through
                        ' trgEvento_CellValidate like a typed one.
                        SendKeys("{TAB}", False)

                        ' glbItemSelect is reset after use so the next lookup does not see a stale
                        ' selection.
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                ' Grau instrução eSocial
                Case 8
                    glfValida.ConsultaGrauInstrucao()

                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(TrgEvento)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TrgEvento_DblClick()

        Try

            If glfTabela = 1 Then 'Tabela de Evento

                ' In event mode, double-clicking the nature or ficha cell toggles between its two
                ' labels and does not drill down.
                If TrgEvento.ColumnIndex = 3 Then

                    glfEvento(TrgEvento.RowIndex).campo3 = If(glfEvento(TrgEvento.RowIndex).campo3 = CN_CONTRATO, CN_PESSOA, CN_CONTRATO)

                    TrgEvento.Refresh(TrgEvento.RowIndex)

                    Exit Sub

                ElseIf TrgEvento.ColumnIndex = 4 Then

                    glfEvento(TrgEvento.RowIndex).campo4 = If(glfEvento(TrgEvento.RowIndex).campo4 = CN_SIM, CN_NAO, CN_SIM)

                    TrgEvento.Refresh(TrgEvento.RowIndex)

                    Exit Sub
                End If
            End If

            ' A double-click on any other cell copies the row's code into the matching field and
            ' sends TAB, so that field's Leave handler opens the next stage. Level mode has no
            ' further stage.
            If glfTabela = 1 Then
                mskcdEvento.Text = Val(glfEvento(TrgEvento.RowIndex).campo1)
                mskcdEvento.Enabled = True
                SendKeys("{TAB}", False)
                Call supVoltaCampo(mskcdEvento)
            ElseIf glfTabela = 2 Then
                mskcdOcorrencia.Text = Val(glfEvento(TrgEvento.RowIndex).campo1)
                mskcdOcorrencia.Enabled = True
                SendKeys("{TAB}", False)
                Call supVoltaCampo(mskcdOcorrencia)
            Else
                Exit Sub
            End If


            ' The grid is reset so the rows of the table just left are not shown under the next
            ' stage's headers.
            ReDim glfArrayAnterior(0)
            ReDim glfEvento(0)

            TrgEvento.Clear()
            TrgEvento.Rows = 0
            TrgEvento.Refresh(0)
            Call IncluiNovaLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid requests each cell's text here, so glfEvento is the only store of cell values.
    ''' Columns 5 and 6 show campo4 and campo3, matching the text and cycle layout of occurrence
    ''' rows.
    ''' </summary>
    Public Sub trgEvento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgEvento.Fetch

        Try

            ' With no current row the grid is treated as empty, and nothing is supplied.
            If TrgEvento.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                '-- Inicio Primeiro Grid --
                Case 1
                    Value = glfEvento(Row).campo1
                Case 2
                    Value = glfEvento(Row).campo2
                Case 3
                    Value = glfEvento(Row).campo3
                Case 4
                    Value = glfEvento(Row).campo4
                Case 5
                    Value = glfEvento(Row).campo4
                Case 6
                    Value = glfEvento(Row).campo3
                Case 7
                    Value = glfEvento(Row).campo5
                Case 8
                    If glfEvento(Row).campo6 <> "" Then
                        ' The stored grade code is turned into display text through the
                        ' "grauInstr" list of glfValida; an empty code shows blank.
                        Value = glfValida.RetornaCampoItemCD(glfValida.RetornaCampoID("grauInstr"), CInt(glfEvento(Row).campo6))
                    Else
                        Value = ""
                    End If

            End Select
            '-- Fim Primeiro Grid --

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keyboard editing of the two label columns in event mode: Enter toggles, and a letter key
    ''' sets the label directly.
    ''' </summary>
    Public Sub trgEvento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            ' With no rows there is no current entry in glfEvento to change.
            If TrgEvento.Rows = 0 Then
                Exit Sub
            End If

            If glfTabela = 1 Then 'Tabela de Evento

                If TrgEvento.ColumnIndex = 3 Then

                    Select Case KeyCode

                        ' Key code 13 is Enter, which flips the label as a double-click does.
                        Case 13

                            glfEvento(TrgEvento.RowIndex).campo3 = If(glfEvento(TrgEvento.RowIndex).campo3 = CN_CONTRATO, CN_PESSOA, CN_CONTRATO)

                            TrgEvento.Refresh(TrgEvento.RowIndex)

                        ' Asc of the letter matches the key code of that letter's key, so pressing
                        ' C or P sets Contratual or Pessoal without a toggle.
                        Case Asc("C")

                            glfEvento(TrgEvento.RowIndex).campo3 = CN_CONTRATO

                            TrgEvento.Refresh(TrgEvento.RowIndex)

                        Case Asc("P")

                            glfEvento(TrgEvento.RowIndex).campo3 = CN_PESSOA

                            TrgEvento.Refresh(TrgEvento.RowIndex)

                    End Select

                ElseIf TrgEvento.ColumnIndex = 4 Then

                    Select Case KeyCode

                        Case 13

                            glfEvento(TrgEvento.RowIndex).campo4 = If(glfEvento(TrgEvento.RowIndex).campo4 = CN_SIM, CN_NAO, CN_SIM)
                            TrgEvento.Refresh(TrgEvento.RowIndex)

                        Case Asc("S")

                            glfEvento(TrgEvento.RowIndex).campo4 = CN_SIM
                            TrgEvento.Refresh(TrgEvento.RowIndex)

                        Case Asc("N")

                            glfEvento(TrgEvento.RowIndex).campo4 = CN_NAO
                            TrgEvento.Refresh(TrgEvento.RowIndex)

                    End Select

                End If

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid's insert request always appends a blank row at the end; the Row argument is not
    ''' used.
    ''' </summary>
    Public Sub trgEvento_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes a grid row from glfEvento only; the database changes at the next save. Saved rows
    ''' are protected by the group and employee checks.
    ''' </summary>
    Public Sub trgEvento_RowDelete(ByVal Row As Integer)

        Try

            If Row = 0 Then
                Exit Sub
            End If
            If Row > UBound(glfEvento) Then
                Exit Sub
            End If
            ' A row without a code was never saved and is removed at once.
            If glfEvento(Row).campo1 = "" And Val(glfEvento(Row).campo1) = 0 Then
                Call excluilinha()
            ElseIf Row > UBound(glfArrayAnterior) Then
                Call excluilinha()
            ElseIf funValidaGrupoEvento() Then
                If PodeExcluir() Then
                    Call excluilinha()
                Else
                    Call supSMsgBox("Existe funcionário cadastrado com " & If(glfTabela = 1, "este evento", If(glfTabela = 2, "esta ocorrência", "este nível")) & ".", vbExclamation)
                    Exit Sub
                End If
            Else
                Call supSMsgBox(If(glfTabela = 1, "Este Evento", If(glfTabela = 2, "Esta Ocorrência", "Este Nível")) & " está sendo utilizado(a) no Evento para Grupos de Faltas e Afastamentos.", vbExclamation)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEvento_RowChange() Handles TrgEvento.RowChange

        Try

            If glfTabela = 3 AndAlso TrgEvento.ColumnIndex = 6 Then

                If TrgEvento.RowIndex = TrgEvento.Rows Then
                    Call IncluiNovaLinha()
                End If

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates each edited cell and, when accepted, writes it into glfEvento; setting Cancel
    ''' keeps the user in the cell.
    ''' </summary>
    Public Sub trgEvento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgEvento.CellValidate

        Try

            Dim wintROW As Short

            ' When the shared field validation fails, the cell is left as it is without further
            ' checks.
            If Not supValidaCampo(TrgEvento) Then Exit Sub

            '-- Inicio Primeiro Grid --
            Select Case col

                Case 1 'Código
                    If Value <> "" Then

                        ' A typed code must be non-zero numeric; an empty value is accepted and
                        ' clears the row's description below.
                        If Val(Value) = 0 Then
                            Cancel = True
                            Exit Sub
                        End If

                        If glfInLeitura = False Then

                            ' Changing the code of a row that already had one is refused when the
                            ' old key is used in GRUPO_EVENTO, and the old code is put back in the
                            ' cell.
                            If Val(glfEvento(Row).campo1) <> 0 And Val(Value) <> Val(glfEvento(Row).campo1) Then

                                If funValidaGrupoEvento() = False Then
                                    Call supSMsgBox(If(glfTabela = 1, "Este Evento", If(glfTabela = 2, "Esta Ocorrência", "Este Nível")) & " está sendo utilizado(a) no Evento para Grupos de Faltas e Afastamentos.", vbExclamation)
                                    Cancel = True
                                    TrgEvento.Text = glfEvento(Row).campo1
                                    TrgEvento.Refresh(Row)
                                    Exit Sub
                                End If

                            End If

                        End If


                        ' Example: with codes 10 and 20 in rows 1 and 2, typing 20 in row 1
                        ' matches row 2 and is refused as a duplicate.
                        For wintROW = 1 To UBound(glfEvento)
                            If Val(glfEvento(wintROW).campo1) = Val(Value) And wintROW <> Row Then
                                Call supSMsgBox("Código já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        Next

                    End If

                    glfEvento(Row).campo1 = Value
                    If glfEvento(Row).campo1 = "" Then
                        glfEvento(Row).campo2 = ""
                    End If
                    TrgEvento.Refresh(TrgEvento.RowIndex)
                    'Linha colocada para a coluna nao ficar bloqueada para
                    'ser acessado, devido uma deficiencia do Torravo Controls'
                Case 2 'Descrição 
                    ' The description is required only on rows that have a code; a blank trailing
                    ' row may stay empty.
                    If Val(glfEvento(Row).campo1) > 0 Then

                        glfEvento(Row).campo2 = Value

                        If glfEvento(Row).campo2 = "" Then
                            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    If glfTabela <> 2 Then
                        Row += 1
                    End If

                    TrgEvento.Refresh(TrgEvento.RowIndex)
                    'Linha colocada para a coluna nao ficar bloqueada para
                    'ser acessado, devido uma deficiencia do Torravo Controls'
                Case 3 'Natureza

                    ' Only the first non-blank character is checked, case-insensitively, against C
                    ' or P, and the value is then stored as typed.
                    If UCase(Trim(Mid(Value, 1, 1))) <> "C" And UCase(Trim(Mid(Value, 1, 1))) <> "P" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfEvento(Row).campo3 = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)
                    'Linha colocada para a coluna nao ficar bloqueada para
                    'ser acessado, devido uma deficiencia do Torravo Controls'
                Case 4 'FichaRegistro

                    ' The ficha cell accepts values starting with S or N, and a row that gets a
                    ' ficha value also gets a default avaliação when it has none.
                    If UCase(Trim(Mid(Value, 1, 1))) <> "S" And UCase(Trim(Mid(Value, 1, 1))) <> "N" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfEvento(Row).campo4 = Value
                    If glfEvento(Row).campo5 = "" Then
                        glfEvento(Row).campo5 = CN_NAO
                    End If
                    TrgEvento.Refresh(TrgEvento.RowIndex)
                    'Linha colocada para a coluna nao ficar bloqueada para
                    'ser acessado, devido uma deficiencia do Torravo Controls'
                Case 5 'Textos

                    ' A positive text code must exist according to ProcuraTexto; a blank cell is
                    ' stored as "0". The code goes into campo4, which column 5 displays.
                    If Value <> "" Then

                        If Val(Value) > 0 Then

                            glfEvento(Row).campo5 = ProcuraTexto(Val(Value))
                            If glfEvento(Row).campo5 = "" Then
                                Call supSMsgBox("Texto não cadastrado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        End If

                    Else
                        Value = "0"
                    End If

                    glfEvento(Row).campo4 = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)
                    'Linha colocada para a coluna nao ficar bloqueada para
                    'ser acessado, devido uma deficiencia do Torravo Controls'

                Case 6
                    ' Cycle months go into campo3 with no range check.
                    glfEvento(Row).campo3 = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 7 'Avaliações
                    glfEvento(Row).campo5 = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 8 'Grau de Instrução eSocial

                    Dim intcdGrauIntrucao As Integer

                    ' validaCampoESocial returns the grade ID, or 0 or -1 after showing its own
                    ' message, so any value not above zero is refused here.
                    intcdGrauIntrucao = validaCampoESocial(Value)

                    If intcdGrauIntrucao <= 0 Then
                        Cancel = True
                        TrgEvento.Refresh(Row)
                        Exit Sub
                    Else
                        glfEvento(Row).campo6 = CStr(intcdGrauIntrucao)
                        TrgEvento.Refresh(TrgEvento.RowIndex)
                    End If

            End Select
            TrgEvento.Refresh(Row)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Converts a typed grade code into the eSocial grade ID. It returns -1 when the input is not a
    ''' positive number, 0 when the "grauInstr" list does not contain it, and the ID otherwise.
    ''' </summary>
    Private Function validaCampoESocial(ByVal Value As String) As Integer

        Dim intcdGrauIntrucao As Integer = -1

        If Val(Value) > 0 Then

            ' The value is passed through Format6 with the "0#" pattern before the lookup in the
            ' "grauInstr" list.
            intcdGrauIntrucao = glfValida.RetornaCampoItemID(glfValida.RetornaCampoID("grauInstr"), VB6Methods.Format6(Value, "0#", 0, 0))

            If intcdGrauIntrucao = 0 Then
                Call supSMsgBox("Grau de Instrução inválido para o eSocial.", vbExclamation)
            End If
        Else
            Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
        End If

        Return intcdGrauIntrucao

    End Function

    ''' <summary>
    ''' Controls bound by the base controller; the event and occurrence masks drive the stages, and
    ''' TrgEvento is the shared grid.
    ''' </summary>
    Public WithEvents mskcdEvento As SUControls.ISUMask
    Public WithEvents mskcdOcorrencia As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents msknrmeses As SUControls.ISUMask
    Public WithEvents TrgEvento As SUControls.ISUGrid

    ''' <summary>
    ''' The form is handed to SUControlador, which owns the form reference used by the handlers.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
