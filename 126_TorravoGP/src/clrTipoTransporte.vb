' Maintains the TipoTransporte table of transport types, each a numeric code TpTransporte with a
' description DsTipoTransporte, through a form driven by a button bar, a lookup button on the code
' field and four navigation buttons. Form_Load and Limpa clear the fields and propose the lowest
' free code through sequencia. Picking a code or leaving the code field calls Leitura, which locks
' the code and loads any stored description. Grava inserts or updates inside a transaction, Exclui
' deletes only codes no LinhaTransporte row uses, and both clear the form after commit. The
' navigation handlers read the whole table ordered by code and step from the code on screen.
Option Strict Off
Option Explicit On

Imports SULibrary.SUMensagem
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VBRUN

''' <summary>
''' Controller for the transport type form; every handler resets the mouse pointer in a Finally
''' block, so an error never leaves the hourglass showing.
''' </summary>
Public Class clrTipoTransporte
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Key field holding the numeric code; it is disabled once a record is loaded, so the code
    ''' cannot change while its row is being edited.
    ''' </summary>
    Public WithEvents mskTpTransporte As SUControls.ISUMask
    ''' <summary>
    ''' Description field, the only column besides the code that is saved.
    ''' </summary>
    Public WithEvents txtDsTipoTransporte As SUControls.ISUMask
    ''' <summary>
    ''' Button bar whose Grava, Exclui and Limpa buttons are enabled and disabled by the handlers
    ''' below; its Menu is passed to the authorization and logging helpers.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' The four navigation buttons are disabled while their query runs and enabled again only once
    ''' a record has been shown.
    ''' </summary>
    Public WithEvents cmdPrimeiroTipo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoTipo As SUControls.ISUCommandButton
    Public WithEvents cmdTipoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoTipo As SUControls.ISUCommandButton

    ''' <summary>
    ''' Fills the shared glb* lookup settings with table, columns, header text, SQL and connection,
    ''' then opens the lookup through supConsultaTabela. The settings must all be assigned before
    ''' that call because it receives no other arguments about the table.
    ''' </summary>
    Public Sub mskTpTransporte_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Meio de Transporte"

            glbNomeTabela = "TipoTransporte"

            glbCampo = "[TpTransporte] [DsTipoTransporte]"

            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "TpTransporte"

            glbSQL = "SELECT * FROM TipoTransporte ORDER BY DsTipoTransporte"

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect after the lookup is treated as no choice, and focus goes back
            ' to the code field without reading anything.
            If glbItemSelect <> "" Then
                mskTpTransporte.Text = glbItemSelect
            Else
                supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            ' A selected value is loaded through Leitura and focus jumps to the description,
            ' because the code field is locked by then.
            If mskTpTransporte.Text = "" Then
                supVoltaCampo(mskTpTransporte)
            Else
                Leitura()
                supVoltaCampo(txtDsTipoTransporte)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record with the code on screen. Checks run in a fixed order: description
    ''' present, code not used by LinhaTransporte, row exists, user confirms, user is authorized.
    ''' Only then does the transaction start.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim snpTipoTransporte As DAORecordset

        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Trim(txtDsTipoTransporte.Text) = "" Then
                supVoltaCampo(txtDsTipoTransporte)
                Exit Sub
            End If

            ' procuraTipoemLinhaTransporte returns -1 when at least one LinhaTransporte row
            ' carries this code, so a type still in use is never deleted.
            If procuraTipoemLinhaTransporte(mskTpTransporte.Text) = -1 Then
                supSMsgBox("Existe Linha de Transporte cadastrada neste meio de transporte", 48)
                supVoltaCampo(txtDsTipoTransporte)
                Exit Sub
            End If

            ' Val turns the code text into a number, so an empty or non-numeric field queries code
            ' 0 instead of producing malformed SQL.
            If Not supCreateRecordset("SELECT * FROM TipoTransporte WHERE TpTransporte = " & Val(mskTpTransporte.Text),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset,
                                  glbPlataforma, snpTipoTransporte) Then
                Exit Sub
            End If

            ' A missing row means the code was typed but never saved; the user is told and nothing
            ' is deleted.
            If snpTipoTransporte.EOF Then
                supSMsgBox("Registro não existe para exclusão", 0)
                supVoltaCampo(txtDsTipoTransporte)
                Exit Sub
            End If

            If Not supConfirmaExclusao() Then
                supVoltaCampo(txtDsTipoTransporte)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' Delete, log entry and DeletaFiltroResultadoCod all run inside one transaction, so a
            ' failure in any of them rolls back all three.
            Try
                supBeginTrans()

                If Not supCreateRecordset("DELETE * FROM TipoTransporte WHERE TpTransporte = " & Val(mskTpTransporte.Text),
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecSQL,
                                   glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC  TIPOTRANSPORTE - TpTransporte:" & mskTpTransporte.Text)

                DeletaFiltroResultadoCod(0, 0, 39)

                supCommitTrans()

            Catch ex As Exception
                ' Rolls back and rethrows, so the outer handler still reports the error through
                ' supTrataErro and the form is not cleared.
                supRollback()
                Throw
            End Try

            ' The form is cleared only after a successful commit; any early exit above leaves the
            ' fields as they were.
            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The recordset opened for the existence check stays open until here, and this block
            ' closes it on every path.
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves the record on screen. A SELECT on the code decides the statement: no row means INSERT,
    ''' an existing row means UPDATE of the same code. Either statement, its log entry and
    ''' DeletaFiltroResultadoCod share one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim snpTipoTransporte As DAORecordset

        Try
            ' Checked before the hourglass is shown or authorization is asked, so a blank
            ' description costs no database access.
            If Trim(txtDsTipoTransporte.Text) = "" Then
                supSMsgBox("Informe o meio de transporte", 48)
                supVoltaCampo(txtDsTipoTransporte)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT * FROM TipoTransporte WHERE TpTransporte = " & Val(mskTpTransporte.Text),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.snpDynaset, glbPlataforma, snpTipoTransporte) Then
                Exit Sub
            End If

            Try
                ' The lookup recordset is closed before supBeginTrans in both branches, so it is
                ' not held open while the write runs.
                If snpTipoTransporte.EOF Then
                    snpTipoTransporte.Close()

                    supBeginTrans()

                    ' The description is passed through supDuplicaAspas and wrapped in double
                    ' quotes, and the code goes through Val, so neither value is copied raw into
                    ' the SQL text.
                    If Not supCreateRecordset("INSERT INTO TipoTransporte (TpTransporte, DsTipoTransporte)" & vbCrLf &
                            "                            VALUES (" & Val(mskTpTransporte.Text) & ", """ & supDuplicaAspas(txtDsTipoTransporte.Text) & """)",
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecSQL,
                                          glbPlataforma) Then
                        Exit Sub
                    End If

                    If Not supLogAtualizacao(sbbButtonBar.Menu, "INC  TIPOTRANSPORTE - TpTransporte:" & mskTpTransporte.Text) Then

                    End If
                Else
                    snpTipoTransporte.Close()

                    supBeginTrans()

                    ' The SET writes TpTransporte to the value it already has in the WHERE clause,
                    ' so in practice only the description changes.
                    If Not supCreateRecordset("UPDATE TipoTransporte" & vbCrLf &
                            "                            SET TpTransporte = " & Val(mskTpTransporte.Text) & vbCrLf &
                            "                                , DsTipoTransporte = """ & supDuplicaAspas(txtDsTipoTransporte.Text) & """" & vbCrLf &
                            "                            WHERE TpTransporte = " & Val(mskTpTransporte.Text),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecSQL,
                                      glbPlataforma) Then
                        Exit Sub
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "ALT  TIPOTRANSPORTE - TpTransporte:" & mskTpTransporte.Text)

                End If

                DeletaFiltroResultadoCod(0, 0, 39)

                supCommitTrans()

            Catch ex As Exception
                ' Any error in the write, log or commit rolls back and leaves quietly; it is not
                ' passed to supTrataErro, and the form keeps its contents.
                supRollback()
                Exit Sub
            End Try

            ' Reached only after a commit, so the fields are cleared only when the save succeeded.
            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints every transport type ordered by code, one detail line per row, followed by a blank
    ''' line and a total. An empty table shows a message and prints nothing.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpTipoTransporte As DAORecordset
        Dim integrelatorio As Short
        Dim Linha, auxString As String

        Try

            If Not supCreateRecordset("SELECT * FROM TipoTransporte ORDER BY TpTransporte",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.snpDynaset, glbPlataforma, snpTipoTransporte) Then
                Exit Sub
            End If

            If snpTipoTransporte.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Starts the report with layout 38 and a header holding the company name and the
            ' reference month from glbDtRef; if setup fails, nothing is printed.
            If Not supInicializaRelatorio(38, "<@" & glbNomeEmpresa & "@>" &
                                                 "<@Data Ref. " & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If

            While Not snpTipoTransporte.EOF
                ' glbRelatorioCancelado is checked before each row, so a cancelled report stops
                ' early and the total counts only the rows printed.
                If glbRelatorioCancelado Then Exit While

                ' Column 1 gets the code, column 2 a single blank, column 3 the description;
                ' supMontaImprimeLinhaDetalhe then builds the line from glbColunas.
                glbColunas(1).dsTexto = snpTipoTransporte("TpTransporte").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = snpTipoTransporte("DsTipoTransporte").Value

                supMontaImprimeLinhaDetalhe()
                ' Counts printed rows for the total line; with three rows the summary reads the
                ' label followed by 3.
                integrelatorio = integrelatorio + 1

                snpTipoTransporte.MoveNext()
            End While

            Linha = ""
            supImprimeLinha(Linha, "")
            auxString = "Total de Meios de Transporte listados........... " & CStr(integrelatorio)
            supImprimeLinha(auxString, "")

            supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
            ' Focus returns to the code field only while it is still enabled; with a record loaded
            ' the code is locked, so focus goes to the description.
            If mskTpTransporte.Enabled Then
                supVoltaCampo(mskTpTransporte)
            Else
                supVoltaCampo(txtDsTipoTransporte)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Disables Grava and Exclui, clears the fields, unlocks the code and proposes the next free
    ''' code, the same reset Form_Load performs.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_Form()
            sequencia()
            supVoltaCampo(mskTpTransporte)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the first record by code. The ActiveControl6 check makes the handler act only when
    ''' this button is the active control.
    ''' </summary>
    Public Sub cmdPrimeiroTipo_Click()
        Dim snpTipoTransporte As DAORecordset

        Try
            If Form.ActiveControl6 IsNot cmdPrimeiroTipo Then Exit Sub

            cmdPrimeiroTipo.Enabled = False

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * from TipoTransporte order by TpTransporte",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                TipoRecordset.snpDynaset, glbPlataforma, snpTipoTransporte) Then
                Exit Sub
            End If

            If snpTipoTransporte.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskTpTransporte)
            Else
                snpTipoTransporte.MoveFirst()

                mskTpTransporte.Text = snpTipoTransporte("TpTransporte").Value
                txtDsTipoTransporte.Text = snpTipoTransporte("DsTipoTransporte").Value

                ' Exclui and Grava follow the permission helpers instead of being enabled
                ' outright; Limpa is always enabled so the user can leave the loaded record.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskTpTransporte.Enabled = False

                supVoltaCampo(txtDsTipoTransporte)

                cmdPrimeiroTipo.Enabled = True

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Shows the record after the one on screen. ReabreArquivo opens the ordered table and places
    ''' the cursor on the current code before stepping forward.
    ''' </summary>
    Public Sub cmdProximoTipo_Click()
        Dim snpTipoTransporte As DAORecordset

        Try
            If Form.ActiveControl6 IsNot cmdProximoTipo Then Exit Sub

            cmdProximoTipo.Enabled = False

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' ReabreArquivo returns -1 (True) on success and 0 on failure, so Not of a failure is
            ' True and the handler exits.
            If Not ReabreArquivo(Val(mskTpTransporte.Text), snpTipoTransporte) Then
                Exit Sub
            End If

            If snpTipoTransporte.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            ' An empty code starts at the first row. Otherwise the cursor moves one step; moving
            ' past the end falls back to the last row, so at the last code the same record is
            ' shown again.
            If mskTpTransporte.Text = "" Then
                snpTipoTransporte.MoveFirst()
            Else
                snpTipoTransporte.MoveNext()
            End If

            If snpTipoTransporte.EOF Then
                snpTipoTransporte.MoveLast(0)
            End If

            mskTpTransporte.Text = snpTipoTransporte("TpTransporte").Value
            txtDsTipoTransporte.Text = snpTipoTransporte("DsTipoTransporte").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskTpTransporte.Enabled = False

            supVoltaCampo(txtDsTipoTransporte)

            cmdProximoTipo.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cmdProximoTipo_Click: an empty code jumps to the last row; otherwise the cursor
    ''' steps back, and stepping before the first row falls back to the first, so the first code
    ''' stays on screen.
    ''' </summary>
    Public Sub cmdTipoAnterior_Click()
        Dim snpTipoTransporte As DAORecordset

        Try
            If Form.ActiveControl6 IsNot cmdTipoAnterior Then Exit Sub

            cmdTipoAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not ReabreArquivo(Val(mskTpTransporte.Text), snpTipoTransporte) Then
                Exit Sub
            End If

            If snpTipoTransporte.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            If mskTpTransporte.Text = "" Then
                snpTipoTransporte.MoveLast(0)
            Else
                snpTipoTransporte.MovePrevious()
            End If

            If snpTipoTransporte.BOF Then
                snpTipoTransporte.MoveFirst()
            End If

            mskTpTransporte.Text = snpTipoTransporte("TpTransporte").Value
            txtDsTipoTransporte.Text = snpTipoTransporte("DsTipoTransporte").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskTpTransporte.Enabled = False

            supVoltaCampo(txtDsTipoTransporte)

            cmdTipoAnterior.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Shows the record with the highest code and locks the code field, as the other navigation
    ''' buttons do.
    ''' </summary>
    Public Sub cmdUltimoTipo_Click()
        Dim snpTipoTransporte As DAORecordset

        Try
            If Form.ActiveControl6 IsNot cmdUltimoTipo Then Exit Sub

            cmdUltimoTipo.Enabled = False

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * from TipoTransporte order by TpTransporte ",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.snpDynaset, glbPlataforma, snpTipoTransporte) Then
                Exit Sub
            End If

            If snpTipoTransporte.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskTpTransporte)
                Exit Sub
            End If

            snpTipoTransporte.MoveLast(0)

            mskTpTransporte.Text = snpTipoTransporte("TpTransporte").Value
            txtDsTipoTransporte.Text = snpTipoTransporte("DsTipoTransporte").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskTpTransporte.Enabled = False

            supVoltaCampo(txtDsTipoTransporte)

            cmdUltimoTipo.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Applies the standard form properties, clears the fields and proposes a code, so the form
    ''' opens ready to add a new type.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            Limpa_Form()
            sequencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the code on screen. Grava is enabled by permission whether or not the row
    ''' exists, so an unused code can be saved as a new record. Exclui is enabled only for an
    ''' existing row. When no row is found, the description keeps its current text.
    ''' </summary>
    Private Sub Leitura()
        Dim snpTipoTransporte As DAORecordset

        Try

            If Not supCreateRecordset("SELECT * FROM TipoTransporte WHERE TpTransporte = " & Val(mskTpTransporte.Text),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.snpDynaset, glbPlataforma, snpTipoTransporte) Then
                Exit Sub
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            ' Locks the code before the result is checked, so even a new code stays fixed until
            ' the form is cleared.
            mskTpTransporte.Enabled = False

            If Not snpTipoTransporte.EOF Then
                txtDsTipoTransporte.Text = snpTipoTransporte("DsTipoTransporte").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
        Finally
            If Not snpTipoTransporte Is Nothing Then
                snpTipoTransporte.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Resets both fields, disables Grava and Exclui and unlocks the code; it does not propose a
    ''' code, which is left to sequencia.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskTpTransporte.Clear()
            txtDsTipoTransporte.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskTpTransporte.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs Leitura when focus leaves the code field, unless focus moved to a navigation button.
    ''' That exception keeps a half-typed code from being read just before navigation replaces it.
    ''' </summary>
    Public Sub mskTpTransporte_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoTipo Then Exit Sub
            If Form.ActiveControl6 Is cmdTipoAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroTipo Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoTipo Then Exit Sub

            ' A code that fails validation or is empty triggers no read, and the button states
            ' stay as they were.
            If Not supValidaCampo(mskTpTransporte) Then Exit Sub

            If Not supCampoPreenchido(mskTpTransporte) Then
                Exit Sub
            End If
            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when LinhaTransporte has at least one row with the given code and 0 otherwise; 0
    ''' is also returned when the query cannot be opened.
    ''' </summary>
    Private Function procuraTipoemLinhaTransporte(PTipo) As Short
        Dim snpLinhaTransporte As DAORecordset

        Try
            procuraTipoemLinhaTransporte = 0
            If Not supCreateRecordset("SELECT TpTransporte FROM LinhaTransporte WHERE TpTransporte = " & Val(PTipo),
                                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                 TipoRecordset.snpDynaset, glbPlataforma, snpLinhaTransporte) Then
                Exit Function
            End If

            If Not snpLinhaTransporte.EOF Then
                procuraTipoemLinhaTransporte = -1
            End If

        Finally
            If Not snpLinhaTransporte Is Nothing Then
                snpLinhaTransporte.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Opens all TipoTransporte rows ordered by code and positions the cursor for navigation,
    ''' returning -1 on success and 0 if the open fails. Codes 3, 5, 8 and target 5 leave it on 5.
    ''' Target 9 stays on 8, since the last code is below the target. Target 6 scans to the end and
    ''' returns to 3, and target 0, from an empty field, stays on 3.
    ''' </summary>
    Private Function ReabreArquivo(PTpTransporte As Object, ByRef snpTipoTransporte As DAORecordset) As Short

        ReabreArquivo = -1

        If Not supCreateRecordset("SELECT * FROM TipoTransporte ORDER BY TpTransporte", 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.snpDynaset,
                              glbPlataforma, snpTipoTransporte) Then
            ReabreArquivo = 0
        Else
            snpTipoTransporte.MoveLast(0)

            ' Only when the largest code is at least the target is a search needed; otherwise the
            ' cursor stays on the last row.
            If Not snpTipoTransporte("TpTransporte").Value < Val(PTpTransporte) Then
                snpTipoTransporte.MoveFirst()

                If Val(PTpTransporte) > 0 Then
                    While Not snpTipoTransporte.EOF
                        If snpTipoTransporte("TpTransporte").Value = Val(PTpTransporte) Then
                            Exit While
                        End If

                        snpTipoTransporte.MoveNext()
                    End While

                    ' A code that is not in the table puts the cursor back on the first row, not
                    ' past the end.
                    If snpTipoTransporte.EOF Then
                        snpTipoTransporte.MoveFirst()
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Puts the lowest free code into the code field. One SELECT returns 1 when code 1 is missing,
    ''' and another returns the smallest code whose successor is missing, plus one. The union is
    ''' sorted ascending, and the recordset's current row is read.
    ''' </summary>
    Private Sub sequencia()
        Dim PtTransporte As DAORecordset
        Dim rsTptransporte As DAORecordset

        Try

            ' Codes 1, 2, 4: codes 2 and 4 lack a successor, the minimum 2 gives 3, and the first
            ' branch is empty, so 3 is proposed. Codes 2, 3: the branches give 1 and 4, and the
            ' ascending sort puts 1 first.
            If Not supCreateRecordset(" SELECT 1 AS UltimoCod" & vbCrLf &
                     "                    FROM TipoTransporte" & vbCrLf &
                     "                    WHERE NOT EXISTS (SELECT 1 FROM TipoTransporte WHERE TpTransporte = 1)" & vbCrLf &
                     "                    Union" & vbCrLf &
                     "                        SELECT MIN(TpTransporte)+1 as UltimoCod" & vbCrLf &
                     "                        FROM TipoTransporte TP1" & vbCrLf &
                     "                        WHERE Not Exists (SELECT 1 FROM TipoTransporte TP2 WHERE (TP1.TpTransporte +1) = TP2.TpTransporte)" & vbCrLf &
                     "                        ORDER BY UltimoCod ASC",
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, rsTptransporte) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty table gives the first branch no rows and the MIN branch a NULL, since NULL
            ' plus one stays NULL, so this falls back to code 1.
            If Not IsNull(rsTptransporte("UltimoCod").Value) Then
                mskTpTransporte.Text = rsTptransporte("UltimoCod").Value
            Else
                mskTpTransporte.Text = "1"
            End If

        Finally
            If Not rsTptransporte Is Nothing Then
                rsTptransporte.Close()
            End If
            If Not PtTransporte Is Nothing Then
                PtTransporte.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the field validation and the required-field check when focus leaves the description;
    ''' the results are not used here.
    ''' </summary>
    Public Sub txtDsTipoTransporte_Leave()
        Try
            If Not supValidaCampo(txtDsTipoTransporte) Then Exit Sub

            If Not supCampoPreenchido(txtDsTipoTransporte) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form passed in goes to SUControlador, which this controller inherits from.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
