' Controller for the CategoriaTrabalhador maintenance form, where each row is a numeric code with
' a description. The user picks a record in one of three ways: typing a code (leaving the field
' runs Leitura), choosing from the lookup list, or using the first/previous/next/last buttons. All
' of these fill the code and description fields and lock the code field. The LocInIncluir flag
' decides whether Grava inserts or updates. Exclui deletes the row, but only after checks against
' VinculoEmpregaticio and EntidadeExterna. Imprime lists every row in a report. Limpa and
' Form_Load clear the form and then, through sequencia, propose the lowest free code.
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports vb = Microsoft.VisualBasic.Strings

Public Class clrCategoriaTrabalhador
    Inherits SUControlador

    ''' <summary>
    ''' Set only in Grava, as Not LocInIncluir: 0 after an insert and -1 after an update. The log
    ''' text is chosen from that value.
    ''' </summary>
    Private StatusLog As Int16
    ''' <summary>
    ''' Holds -1 (True) when the code on screen was not found by Leitura, so Grava issues an INSERT.
    ''' Holds 0 when a row was loaded, so Grava issues an UPDATE. Limpa_form and sequencia leave it
    ''' unchanged.
    ''' </summary>
    Private LocInIncluir As Int16                                              'Local de inclusão verdadeiro se =-1

    ''' <summary>
    ''' Report and delete-check recordsets are kept as fields, while navigation uses local
    ''' recordsets that are closed before each exit.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    Private SnpEntidade As DAORecordset

    Public WithEvents cmdCategoriaAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcdCategoria As SUControls.ISUMask
    Public WithEvents txtdsCategoria As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiroCategoria As SUControls.ISUCommandButton
    Public WithEvents cmdProximoCategoria As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoCategoria As SUControls.ISUCommandButton

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Loads the row with the largest code below the one on screen. The button is disabled while
    ''' the query runs and re-enabled on the found and not-found paths.
    ''' </summary>
    Sub cmdCategoriaAnterior_Click()
        Dim snpCategoria As DAORecordset = Nothing
        Try
            cmdCategoriaAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Val turns an empty or non-numeric code into 0, so with no code typed the subquery
            ' looks for codes below 0. For example, with codes 2, 5 and 9 and the field holding 5,
            ' max(CdCategoria) < 5 gives 2.
            If Not supCreateRecordset($"SELECT * 
                             FROM CategoriaTrabalhador 
                            WHERE CdCategoria IN 
                                                (
                                                    SELECT max(CdCategoria) 
                                                      FROM CategoriaTrabalhador 
                                                     WHERE CdCategoria < {CInt(Val(mskcdCategoria.Text))}
                                                )", 0,
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO, glbPlataforma,
                                   snpCategoria) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' No smaller code exists, so the form stays as it is and focus goes back to
                ' whichever field is still editable.
                If snpCategoria.EOF Then
                    snpCategoria.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdCategoriaAnterior.Enabled = True
                    If mskcdCategoria.Enabled Then
                        supVoltaCampo(mskcdCategoria)
                    Else
                        supVoltaCampo(txtdsCategoria)
                    End If
                    Exit Sub
                Else
                    ' A loaded row locks the code field so the key cannot change, and it sets
                    ' LocInIncluir to 0 so a later Grava updates this row.
                    mskcdCategoria.Text = snpCategoria("CdCategoria").Value
                    txtdsCategoria.Text = snpCategoria("DsCategoria").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdCategoria.Enabled = False
                    supVoltaCampo(txtdsCategoria)
                    cmdCategoriaAnterior.Enabled = True
                    LocInIncluir = 0
                    snpCategoria.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared lookup list. The lookup dialog is configured through global variables, and
    ''' its result comes back through glbItemSelect.
    ''' </summary>
    Sub MskCdCategoria_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = 11
            ' The globals set here define the lookup's connection, title, table, the columns shown
            ' with their headings, the returned column and the query. They must all be set before
            ' supConsultaTabela is called.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Categoria do Trabalhador"
            glbNomeTabela = "CategoriaTrabalhador"
            glbCampo = "[CdCategoria][DsCategoria]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdCategoria"

            glbSQL = "SELECT * 
                        FROM CategoriaTrabalhador 
                    ORDER BY CdCategoria"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the user chose nothing. In that case focus returns to
            ' the code field and nothing is read.
            If glbItemSelect <> "" Then
                mskcdCategoria.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdCategoria)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdCategoria.Text = "" Then
                supVoltaCampo(mskcdCategoria)
            Else
                ' Leitura decides between update mode (row found) and insert mode (row missing)
                ' for the chosen code.
                Leitura()
                supVoltaCampo(txtdsCategoria)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the category on screen. The checks run in this order: description present, no
    ''' VinculoEmpregaticio row uses the code, the user confirms, the user is authorized, and no
    ''' EntidadeExterna row uses the code. Only then does the DELETE run inside a transaction.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Try
            Dim vCdEntidade As String

            If vb.Trim(txtdsCategoria.Text) = "" Then
                supSMsgBox("Falta informar a descrição.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsCategoria)
                Exit Sub
            End If

            ' A non-empty result from BuscaDescricao, which searches VinculoEmpregaticio by
            ' cdCategoriaTrabalhador, is treated as the category being in use, and the delete is
            ' refused.
            vCdEntidade = BuscaDescricao("VinculoEmpregaticio", mskcdCategoria.Text, "cdCategoriaTrabalhador", "cdVinculoEmpregaticio", "")

            If vCdEntidade <> "" Then
                supSMsgBox("Categoria Trabalhador está cadastrada para Vínculo Empresa.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsCategoria)
                Exit Sub
            End If

            If Not supConfirmaExclusao() Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' Not applied to the Boolean result and compared with 0 is true when the query
            ' succeeded, so the count check runs only for a valid recordset. CInt without Val
            ' throws on a non-numeric code, and the outer Catch handles that.
            If (Not supCreateRecordset($"SELECT cdCategoriaTrabalhador 
                         FROM EntidadeExterna 
                        WHERE cdCategoriaTrabalhador = {CInt(mskcdCategoria.Text)}", 0,
                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO, glbPlataforma, SnpEntidade)) = 0 Then

                If SnpEntidade.RecordCount > 0 Then
                    supSMsgBox("Existe entidade cadastrada com esta Categoria de Trabalho.", vbExclamation + vbOKOnly)
                    supRollBack()
                    Exit Sub
                End If
            End If

            Try
                ' The DELETE and its log entry share one transaction. A failed command rolls back
                ' and clears the form. An exception rolls back and is rethrown to the outer
                ' handler, so the final supLimpaForm is skipped in that case.
                supBeginTrans()

                If Not supCreateRecordset($"DELETE * 
                             FROM CategoriaTrabalhador
                            WHERE CdCategoria = {CInt(mskcdCategoria.Text)}", 0,
                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quComandoSQL, glbPlataforma) Then

                    supRollBack()
                    modSULIB.supLimpaForm(Me.Form)
                    Exit Sub
                End If

                ' The log entry uses the prefix EXC plus the table and code, matching the INC/ALT
                ' entries written by Grava.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC " & "CategoriaTrabalhador-cdCategoria:" & mskcdCategoria.Text)

                supCommitTrans()

            Catch ex As System.Exception
                supRollBack()
                Throw
            End Try

            modSULIB.supLimpaForm(Me.Form)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the description for the code on screen. LocInIncluir chooses INSERT or UPDATE. The
    ''' command and its log entry run inside one transaction, and the form is cleared afterwards.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Try
            If vb.Trim(txtdsCategoria.Text) = "" Then
                supSMsgBox("Descrição da Categoria do Trabalhador deve ser informada.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsCategoria)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try
                supBeginTrans()

                Dim sSQL As String

                ' LocInIncluir is -1 only after Leitura found no row for the code, so a code typed
                ' in for the first time becomes an INSERT. A row loaded by lookup, navigation or
                ' Leitura becomes an UPDATE.
                If LocInIncluir Then
                    sSQL = $"INSERT INTO CategoriaTrabalhador 
                                    (
                                        CdCategoria
                                        ,DsCategoria
                                    ) 
                              VALUES 
                                    (
                                        {CInt(mskcdCategoria.Text)}
                                        ,""{supDuplicaAspas(txtdsCategoria.Text)}""
                                    )"
                Else
                    sSQL = $"UPDATE CategoriaTrabalhador 
                                  SET 
                                      DsCategoria = ""{supDuplicaAspas(txtdsCategoria.Text)}"" 
                                WHERE CdCategoria = {CInt(mskcdCategoria.Text)}"
                End If

                If Not supCreateRecordset(sSQL, 0,
                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quComandoSQL, glbPlataforma) Then
                    supRollBack()
                    modSULIB.supLimpaForm(Me.Form)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Not -1 is 0, which logs INC, and Not 0 is -1, which logs ALT. For example, a new
                ' code 7 logs "INC CategoriaTrabalhador-cdCategoria:7".
                StatusLog = Not LocInIncluir
                supLogAtualizacao(Me.sbbButtonBar.Menu, If(StatusLog = 0, "INC", "ALT") & " " & "CategoriaTrabalhador-cdCategoria:" & mskcdCategoria.Text)
                supCommitTrans()
            Catch ex As System.Exception

            End Try

            modSULIB.supLimpaForm(Me.Form)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints every category in code order. The form is cleared before the report starts and again
    ''' in Finally. An empty table shows a message and prints nothing.
    ''' </summary>
    Sub sbbButtonBar_Imprime()
        Try
            modSULIB.supLimpaForm(Me.Form)

            If Not supCreateRecordset("SELECT * 
                            FROM CategoriaTrabalhador
                        ORDER BY CdCategoria ", 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO, glbPlataforma, snpRelatorio) Then
                Exit Sub
            End If

            If snpRelatorio.EOF Then
                supSMsgBox("Tabela vazia.", vbExclamation + vbOKOnly)
                snpRelatorio.Close()
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The report header receives the company name and the reference date formatted as
            ' mm/yyyy, each wrapped in <@ @> markers. If initialization fails, the recordset is
            ' closed and nothing is printed.
            If Not supInicializaRelatorio(143, "<@" & glbNomeEmpresa & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>") Then
                snpRelatorio.Close()
                Exit Sub
            End If

            ' Each row fills report columns 1 to 3 (code, a blank spacer, description) and prints
            ' one detail line. When glbRelatorioCancelado is set, the loop stops and the report is
            ' still finalized.
            While Not snpRelatorio.EOF

                If glbRelatorioCancelado Then Exit While

                glbColunas(1).dsTexto = snpRelatorio("CdCategoria").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = snpRelatorio("DsCategoria").Value

                supMontaImprimeLinhaDetalhe()

                snpRelatorio.MoveNext()
            End While

            snpRelatorio.Close()

            supFinalizaRelatorio()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me.Form)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for a new entry. It disables Grava and Exclui, clears the fields, proposes
    ''' the next free code and puts focus on the code field.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_form()
            sequencia()

            supVoltaCampo(mskcdCategoria)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the smallest code. On an empty table only focus moves to the code field.
    ''' Finally sets the pointer back to 0 (vbDefault) on every path.
    ''' </summary>
    Sub cmdPrimeiroCategoria_Click()
        Dim snpCategoria As DAORecordset = Nothing
        Try
            cmdPrimeiroCategoria.Enabled = False
            VB6Methods.Screen6.MousePointer = 11

            If Not supCreateRecordset("SELECT TOP 1 * 
                            FROM CategoriaTrabalhador 
                        ORDER BY CdCategoria", 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO, glbPlataforma,
                                      snpCategoria) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If snpCategoria.EOF Then
                    snpCategoria.Close()

                    supVoltaCampo(mskcdCategoria)
                    cmdPrimeiroCategoria.Enabled = True
                    Exit Sub
                Else
                    mskcdCategoria.Text = snpCategoria("CdCategoria").Value
                    txtdsCategoria.Text = snpCategoria("DsCategoria").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdCategoria.Enabled = False
                    supVoltaCampo(txtdsCategoria)
                    cmdPrimeiroCategoria.Enabled = True
                    LocInIncluir = 0
                    snpCategoria.Close()
                    Exit Sub
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the smallest code above the one on screen. With the field empty, Val
    ''' gives 0, so this returns the first row.
    ''' </summary>
    Sub cmdProximoCategoria_Click()
        Dim snpCategoria As DAORecordset = Nothing
        Try
            cmdProximoCategoria.Enabled = False

            VB6Methods.Screen6.MousePointer = 11

            ' For example, with codes 2, 5 and 9 and the field holding 5, the query returns 9.
            ' With 9 on screen it returns nothing, and focus only moves.
            If Not supCreateRecordset($"SELECT TOP 1 * 
                             FROM CategoriaTrabalhador 
                            WHERE CdCategoria > {CInt(Val(mskcdCategoria.Text))} 
                         ORDER BY CdCategoria ", 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO,
                                      glbPlataforma, snpCategoria) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If snpCategoria.EOF Then
                    snpCategoria.Close()
                    cmdProximoCategoria.Enabled = True
                    If mskcdCategoria.Enabled Then
                        supVoltaCampo(mskcdCategoria)
                    Else
                        supVoltaCampo(txtdsCategoria)
                    End If
                    Exit Sub
                Else
                    mskcdCategoria.Text = snpCategoria("CdCategoria").Value
                    txtdsCategoria.Text = snpCategoria("DsCategoria").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdCategoria.Enabled = False
                    supVoltaCampo(txtdsCategoria)
                    cmdProximoCategoria.Enabled = True
                    LocInIncluir = 0
                    snpCategoria.Close()
                    Exit Sub
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the largest code by sorting descending and taking the first row. On an
    ''' empty table only focus moves.
    ''' </summary>
    Sub cmdUltimoCategoria_Click()
        Dim snpCategoria As DAORecordset = Nothing
        Try
            cmdUltimoCategoria.Enabled = False
            VB6Methods.Screen6.MousePointer = 11

            If Not supCreateRecordset("SELECT TOP 1 * 
                            FROM CategoriaTrabalhador 
                        ORDER BY CdCategoria DESC", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO, glbPlataforma, snpCategoria) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If snpCategoria.EOF Then
                    snpCategoria.Close()
                    supVoltaCampo(mskcdCategoria)
                    cmdUltimoCategoria.Enabled = True
                    Exit Sub
                Else
                    mskcdCategoria.Text = snpCategoria("CdCategoria").Value
                    txtdsCategoria.Text = snpCategoria("DsCategoria").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdCategoria.Enabled = False
                    supVoltaCampo(txtdsCategoria)
                    cmdUltimoCategoria.Enabled = True
                    LocInIncluir = 0
                    snpCategoria.Close()
                    Exit Sub
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Applies the default form properties, then clears the fields and proposes the next free code,
    ''' so the form opens ready for a new entry.
    ''' </summary>
    Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = 11

            Limpa_form()
            sequencia()

            VB6Methods.Screen6.MousePointer = 0
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the code on screen and sets the mode. LocInIncluir is set to False first
    ''' and becomes True only when no row exists. The code field is locked on every path, and Grava
    ''' follows supPermiteGravacao whether or not the row exists.
    ''' </summary>
    Private Sub Leitura()
        LocInIncluir = False

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
        mskcdCategoria.Enabled = False

        Dim snpCategoria As DAORecordset = Nothing

        If Not supCreateRecordset($"SELECT * 
                         FROM CategoriaTrabalhador 
                        WHERE CdCategoria = {CInt(Val(mskcdCategoria.Text))}",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO, glbPlataforma, snpCategoria) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' No row exists, so the form enters insert mode. The description is left as typed, and
            ' Exclui keeps its previous state.
            If snpCategoria.EOF Then
                LocInIncluir = True
                snpCategoria.Close()
                Exit Sub
            Else
                ' Exclui is enabled only for an existing row, subject to supPermiteExclusao.
                txtdsCategoria.Text = snpCategoria("DsCategoria").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
                snpCategoria.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears both fields, disables Grava and Exclui, and unlocks the code field so a new code can
    ''' be typed.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdCategoria.Clear()

            txtdsCategoria.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdCategoria.Enabled = True

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs Leitura when focus leaves the code field. Focus moving to a navigation button skips the
    ''' read, so the button's own query loads the row instead.
    ''' </summary>
    Sub mskcdCategoria_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoCategoria Then Exit Sub

            If Me.Form.ActiveControl6 Is cmdCategoriaAnterior Then Exit Sub

            If Me.Form.ActiveControl6 Is cmdPrimeiroCategoria Then Exit Sub

            If Me.Form.ActiveControl6 Is cmdUltimoCategoria Then Exit Sub

            ' Leitura runs only when both supValidaCampo and supCampoPreenchido accept the code
            ' field.
            If Not supValidaCampo(mskcdCategoria) Then Exit Sub

            If Not supCampoPreenchido(mskcdCategoria) Then Exit Sub

            Leitura()
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the lowest unused code. The first SELECT returns 1 when code 1 is missing and the
    ''' table has rows. The second returns one more than the smallest code whose successor is
    ''' missing. For example, codes 1, 2, 3, 5 give 4, and an empty table gives NULL from MIN, which
    ''' is handled below.
    ''' </summary>
    Private Sub sequencia()
        Dim snpCategoria As DAORecordset = Nothing
        If Not supCreateRecordset("SELECT 1 AS UltimaCategoria 
                        FROM CategoriaTrabalhador 
                       WHERE NOT EXISTS 
                                        (
                                           SELECT 1 
                                             FROM CategoriaTrabalhador 
                                            WHERE CdCategoria = 1
                                        ) 
                       UNION
                      SELECT MIN(CdCategoria)+1 AS UltimaCategoria
                        FROM CategoriaTrabalhador H1
                       WHERE NOT EXISTS 
                                        (
                                           SELECT 1 
                                             FROM CategoriaTrabalhador H2
                                            WHERE (H1.CdCategoria+1) = H2.CdCategoria
                                        )", 0,
                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, quRecordsetRO, glbPlataforma, snpCategoria) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' Only the first row returned is read. An empty table yields one NULL row from MIN, so
            ' the code falls back to "1".
            If Not IsNull(snpCategoria("UltimaCategoria").Value) Then
                mskcdCategoria.Text = snpCategoria("UltimaCategoria").Value
            Else
                mskcdCategoria.Text = "1"
            End If
        End If
        snpCategoria.Close()
    End Sub

    ''' <summary>
    ''' Validates the description when focus leaves it. The result is not used further here, and
    ''' nothing else runs after the checks.
    ''' </summary>
    Sub txtdsCategoria_Leave()
        Try
            If Not supValidaCampo(txtdsCategoria) Then Exit Sub
            If Not supCampoPreenchido(txtdsCategoria) Then Exit Sub
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
