' Maintains the rows of the TipoSalario table, keyed by the numeric cdSalario and holding the text
' dsSalario. The first, last, next and previous buttons each run a MIN or MAX subquery relative to
' the code field, and the code lookup and code-field exit both load one row through Leitura. Grava
' inserts or updates depending on whether that code already exists, and Exclui deletes it unless
' SALARIOFAIXA still references it. The handlers share the snpTipoSalario recordset. They switch
' the form between a choosing mode, where the code field and navigation are enabled, and an
' editing mode, where they are locked and save or delete follow permissions. Form_Load and Limpa
' pre-fill the code with the lowest free number found by sequencia.
#Region "Imports"

Imports System.Windows.Forms
Imports SUControls
Imports SULibrary
Imports VBLibrary

#End Region

''' <summary>
''' Holds the form's controls, declared WithEvents, plus one recordset and the table name; every
''' handler reads and writes these same members rather than passing values between methods.
''' </summary>
Public Class clrTipoSalario
    Inherits SUControlador

#Region "Propriedades"
    Public WithEvents cmdAtoLegal As ISUCommandButton
    Public WithEvents mskcdTipoSalario As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdPrimeiroTipoSalario As ISUCommandButton
    Public WithEvents cmdUltimoTipoSalario As ISUCommandButton
    Public WithEvents cmdProximoTipoSalario As ISUCommandButton
    Public WithEvents cmdTipoSalarioAnterior As ISUCommandButton
    Public WithEvents txtdsTipoSalario As ISUMask
    ''' <summary>
    ''' Reassigned by every navigation handler, by Leitura and by Grava through the last argument of
    ''' supCreateRecordset, so its contents always reflect whichever of these ran most recently.
    ''' </summary>
    Private snpTipoSalario As DAORecordset
    ''' <summary>
    ''' Empty until Form_Load sets it to "TipoSalario"; cmdAtoLegal_Click embeds it in
    ''' glbItemSelect.
    ''' </summary>
    Private LocNomeTabela2 As String = ""
#End Region

#Region "Métodos"

#Region "Construtores"
    Public Sub New(parForm As ISUForm)

        MyBase.New(parForm)

    End Sub
#End Region

#Region "Eventos"

    ''' <summary>
    ''' Passes the current code to the legal-act form through globals and opens that form modally;
    ''' nothing happens unless the code field holds a positive number.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()
        Try
            GlbCdMatriculaAtoL = 0
            GlbSqContratoAtoL = 0


            ' Val returns 0 for an empty or non-numeric field, so in that case only the two
            ' globals zeroed above are changed before leaving.
            If Val(mskcdTipoSalario.Text) > 0 Then
                GlbCdMatriculaAtoL = 10
                glbChaveAtoL = mskcdTipoSalario.Text
                GlbcdTipoMovimentoAto = 100
            Else
                Exit Sub
            End If
            glbFrmMovimentoLegalIndividual = True
            glbNmModulo = "CAR1"
            ' With LocNomeTabela2 = "TipoSalario" this yields "TB@TipoSalario@@".
            glbItemSelect = "TB@" & LocNomeTabela2 & "@" & "" & "@"
            GlbcdTipoMovimentoAto = 100
            GlbcdTipoEfetividade = 0
            cmdAtoLegal.Enabled = False
            glbDocumentoLegal.InModulo = "TPS"
            cmdAtoLegal.Enabled = True
            ' Creates the form/controller pair, reads the button-bar menu permissions, then shows
            ' the form modally.
            Dim objObjetoSeguranca As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
            supLePermissoesFuncao(sbbButtonBar.Menu)
            supAbreFormModal(objObjetoSeguranca, "", True)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the lowest cdSalario and switches to editing mode; if the table is empty,
    ''' it re-enables the navigation controls and returns focus to the code field.
    ''' </summary>
    Public Sub cmdPrimeiroTipoSalario_Click()
        Try
            cmdPrimeiroTipoSalario.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' supCreateRecordset returns False when the query cannot be opened and otherwise fills
            ' the recordset given as its last argument. On an empty table MIN yields NULL and IN
            ' (NULL) matches nothing, so the recordset is empty.
            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                      "                            FROM TipoSalario " & vbCrLf &
                                      "                           WHERE cdSalario IN " & vbCrLf &
                                      "                                             (" & vbCrLf &
                                      "                                               SELECT MIN(cdSalario) " & vbCrLf &
                                      "                                                 FROM TipoSalario" & vbCrLf &
                                      "                                             )",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpTipoSalario) Then Exit Sub


            If snpTipoSalario.EOF Then
                cmdPrimeiroTipoSalario.Enabled = True
                mskcdTipoSalario.Enabled = True
                cmdUltimoTipoSalario.Enabled = True
                cmdProximoTipoSalario.Enabled = True
                cmdTipoSalarioAnterior.Enabled = True
                cmdPrimeiroTipoSalario.Enabled = True
                supVoltaCampo(mskcdTipoSalario)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            ' The result contains only rows whose cdSalario equals the minimum, so the first row
            ' is the one to show.
            snpTipoSalario.MoveFirst()
            mskcdTipoSalario.Text = snpTipoSalario.Item("cdSalario").Value
            txtdsTipoSalario.Text = snpTipoSalario.Item("dsSalario").Value
            cmdAtoLegal.Enabled = True
            ' Delete and save follow the user's permissions. Locking the code field and navigation
            ' below keeps the key fixed while the loaded row is edited.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoSalario.Enabled = False
            cmdUltimoTipoSalario.Enabled = False
            cmdProximoTipoSalario.Enabled = False
            cmdTipoSalarioAnterior.Enabled = False
            cmdPrimeiroTipoSalario.Enabled = False
            supVoltaCampo(txtdsTipoSalario)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the smallest code greater than the one in the field. For example, with codes 1, 3 and
    ''' 7 and the field showing 3, the subquery returns 7. An empty field gives Val 0, so the first
    ''' positive code is returned.
    ''' </summary>
    Public Sub cmdProximoTipoSalario_Click()
        Try
            cmdProximoTipoSalario.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                                                    "                             FROM TipoSalario " & vbCrLf &
                                                    "                            WHERE cdSalario IN " & vbCrLf &
                                                    "                                              (" & vbCrLf &
                                                    "                                                SELECT MIN(cdSalario) " & vbCrLf &
                                                    "                                                  FROM TipoSalario " & vbCrLf &
                                                    "                                                 WHERE cdSalario > {0}" & vbCrLf &
                                                    "                                              )", Val(mskcdTipoSalario.Text)),
                                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpTipoSalario) Then Exit Sub


            ' No greater code exists (the subquery gives NULL). Navigation is re-enabled and the
            ' field keeps its current value.
            If snpTipoSalario.EOF Then
                cmdProximoTipoSalario.Enabled = True
                mskcdTipoSalario.Enabled = True
                cmdUltimoTipoSalario.Enabled = True
                cmdProximoTipoSalario.Enabled = True
                cmdTipoSalarioAnterior.Enabled = True
                cmdPrimeiroTipoSalario.Enabled = True
                supVoltaCampo(mskcdTipoSalario)
                Exit Sub
            End If


            ' The recordset holds only the target row(s). With a code in the field, MoveNext from
            ' the first row hits EOF on a single-row result, and the EOF check below moves back
            ' onto the last row. Either branch therefore ends up showing the found code.
            If mskcdTipoSalario.Text = "" Then
                snpTipoSalario.MoveFirst()
            Else
                snpTipoSalario.MoveNext()
            End If

            If snpTipoSalario.EOF Then snpTipoSalario.MoveLast(0)
            mskcdTipoSalario.Text = snpTipoSalario.Item("cdSalario").Value
            txtdsTipoSalario.Text = snpTipoSalario.Item("dsSalario").Value
            cmdAtoLegal.Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoSalario.Enabled = False
            cmdUltimoTipoSalario.Enabled = False
            cmdProximoTipoSalario.Enabled = False
            cmdTipoSalarioAnterior.Enabled = False
            cmdPrimeiroTipoSalario.Enabled = False
            supVoltaCampo(txtdsTipoSalario)
            ' The Finally block below still runs on this Exit Sub, and on the early exits, so the
            ' hourglass is always reset.
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Finds the largest code smaller than the one in the field. For example, with codes 1, 3 and 7
    ''' and the field showing 7, the result is 3. An empty field gives Val 0, so only negative codes
    ''' would qualify; otherwise the empty-result branch runs.
    ''' </summary>
    Public Sub cmdTipoSalarioAnterior_Click()
        Try
            cmdTipoSalarioAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                                                    "                             FROM TipoSalario " & vbCrLf &
                                                    "                            WHERE cdSalario IN " & vbCrLf &
                                                    "                                              (" & vbCrLf &
                                                    "                                                SELECT MAX(cdSalario) " & vbCrLf &
                                                    "                                                  FROM TipoSalario " & vbCrLf &
                                                    "                                                 WHERE cdSalario < {0}" & vbCrLf &
                                                    "                                              )", Val(mskcdTipoSalario.Text)),
                                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpTipoSalario) Then Exit Sub

            If snpTipoSalario.EOF Then
                cmdTipoSalarioAnterior.Enabled = True
                mskcdTipoSalario.Enabled = True
                cmdUltimoTipoSalario.Enabled = True
                cmdProximoTipoSalario.Enabled = True
                cmdTipoSalarioAnterior.Enabled = True
                cmdPrimeiroTipoSalario.Enabled = True
                supVoltaCampo(mskcdTipoSalario)
                Exit Sub
            End If


            ' MovePrevious from the first row reaches BOF, and the check below moves back to the
            ' first row. As in the next-button handler, the row displayed is the one the query
            ' found.
            If mskcdTipoSalario.Text = "" Then
                snpTipoSalario.MoveLast(0)
            Else
                snpTipoSalario.MovePrevious()
            End If

            If snpTipoSalario.BOF Then snpTipoSalario.MoveFirst()
            mskcdTipoSalario.Text = snpTipoSalario.Item("cdSalario").Value
            txtdsTipoSalario.Text = snpTipoSalario.Item("dsSalario").Value
            cmdAtoLegal.Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoSalario.Enabled = False
            cmdUltimoTipoSalario.Enabled = False
            cmdProximoTipoSalario.Enabled = False
            cmdTipoSalarioAnterior.Enabled = False
            cmdPrimeiroTipoSalario.Enabled = False
            supVoltaCampo(txtdsTipoSalario)
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the highest cdSalario. When the table is empty, MAX gives NULL, the
    ''' recordset is empty and the navigation controls are re-enabled.
    ''' </summary>
    Public Sub cmdUltimoTipoSalario_Click()
        Try
            cmdUltimoTipoSalario.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                      "                            FROM TipoSalario " & vbCrLf &
                                      "                           WHERE cdSalario IN " & vbCrLf &
                                      "                                             (" & vbCrLf &
                                      "                                               SELECT MAX(cdSalario)" & vbCrLf &
                                      "                                                 FROM TipoSalario" & vbCrLf &
                                      "                                             )",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpTipoSalario) Then Exit Sub

            If snpTipoSalario.EOF Then
                cmdUltimoTipoSalario.Enabled = True
                mskcdTipoSalario.Enabled = True
                cmdUltimoTipoSalario.Enabled = True
                cmdProximoTipoSalario.Enabled = True
                cmdTipoSalarioAnterior.Enabled = True
                cmdPrimeiroTipoSalario.Enabled = True
                supVoltaCampo(mskcdTipoSalario)
                Exit Sub
            End If

            snpTipoSalario.MoveLast(0)
            mskcdTipoSalario.Text = snpTipoSalario.Item("cdSalario").Value
            txtdsTipoSalario.Text = snpTipoSalario.Item("dsSalario").Value
            cmdAtoLegal.Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoSalario.Enabled = False
            cmdUltimoTipoSalario.Enabled = False
            cmdProximoTipoSalario.Enabled = False
            cmdTipoSalarioAnterior.Enabled = False
            cmdPrimeiroTipoSalario.Enabled = False
            supVoltaCampo(txtdsTipoSalario)
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Limpa_form must run before sequencia, because Limpa_form clears the code field that
    ''' sequencia then fills with the next free code.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            LocNomeTabela2 = "TipoSalario"
            Limpa_form()
            cmdAtoLegal.Enabled = False
            sequencia()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the controls to choosing mode: both fields are empty, save and delete are off, and
    ''' the code field and navigation are enabled. It does not change the Limpa button or
    ''' cmdAtoLegal.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdTipoSalario.Clear()
            txtdsTipoSalario.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdTipoSalario.Enabled = True
            cmdUltimoTipoSalario.Enabled = True
            cmdProximoTipoSalario.Enabled = True
            cmdTipoSalarioAnterior.Enabled = True
            cmdPrimeiroTipoSalario.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Has no error handler of its own, so failures reach the Try blocks of its callers,
    ''' mskcdTipoSalario_ButtonClick and mskcdTipoSalario_Leave.
    ''' </summary>
    Private Sub Leitura()
        If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                                                "                         FROM TipoSalario " & vbCrLf &
                                                "                        WHERE cdSalario = {0}", Val(mskcdTipoSalario.Text)),
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpTipoSalario) Then Exit Sub

        ' Save is enabled and the key locked whether or not the code exists. An unknown code
        ' therefore becomes a new row that Grava inserts, with an empty description and delete
        ' left off.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskcdTipoSalario.Enabled = False
        cmdUltimoTipoSalario.Enabled = False
        cmdProximoTipoSalario.Enabled = False
        cmdTipoSalarioAnterior.Enabled = False
        cmdPrimeiroTipoSalario.Enabled = False


        If Not snpTipoSalario.EOF Then
            txtdsTipoSalario.Text = snpTipoSalario.Item("dsSalario").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        End If

    End Sub

    ''' <summary>
    ''' Puts the lowest unused code into the code field. The first branch returns 1 when code 1 is
    ''' absent; UNION removes the duplicates it produces, one per table row. The second branch takes
    ''' the smallest code whose successor is missing, plus one. Ascending order puts the best
    ''' candidate first. For example, codes 1, 2 and 5 give 3, and codes 2 and 3 give rows 1 and 4,
    ''' so 1 is chosen.
    ''' </summary>
    Private Sub sequencia()

        Dim llSnp As DAORecordset
        If Not supCreateRecordset(" SELECT 1 AS UltimoCod " & vbCrLf &
                                  "                         FROM TipoSalario " & vbCrLf &
                                  "                        WHERE NOT EXISTS " & vbCrLf &
                                  "                                         (" & vbCrLf &
                                  "                                            SELECT 1 " & vbCrLf &
                                  "                                              FROM TipoSalario " & vbCrLf &
                                  "                                             WHERE cdSalario = 1" & vbCrLf &
                                  "                                         ) " & vbCrLf &
                                  "                        UNION" & vbCrLf &
                                  "                       SELECT MIN(cdSalario)+1 AS UltimoCod" & vbCrLf &
                                  "                         FROM TipoSalario TP1" & vbCrLf &
                                  "                        WHERE NOT EXISTS " & vbCrLf &
                                  "                                         (" & vbCrLf &
                                  "                                            SELECT 1 " & vbCrLf &
                                  "                                              FROM TipoSalario TP2" & vbCrLf &
                                  "                                             WHERE (TP1.cdSalario + 1) = TP2.cdSalario " & vbCrLf &
                                  "                                         )" & vbCrLf &
                                  "                     ORDER BY UltimoCod ASC",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, llSnp) Then Exit Sub

        If Not llSnp.EOF Then
            ' A candidate above 999, for example when codes 1 to 999 are all used and the result
            ' is 1000, falls back to "1".
            If llSnp.Item("UltimoCod").Value <= 999 Then
                mskcdTipoSalario.Text = llSnp.Item("UltimoCod").Value
            Else
                mskcdTipoSalario.Text = "1"
            End If
        Else
            mskcdTipoSalario.Text = "1"
        End If

        llSnp.Close()

    End Sub

    ''' <summary>
    ''' Fills the lookup globals with the table, columns and return field, then calls
    ''' supConsultaTabela, which leaves the chosen value in glbItemSelect. An empty result means
    ''' nothing was chosen.
    ''' </summary>
    Public Sub mskcdTipoSalario_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Código"
            glbNomeTabela = "TipoSalario"
            glbCampo = "[cdSalario][dsSalario]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdSalario"
            ' These are reset to empty so no value left in these globals by an earlier use carries
            ' into this lookup.
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' glbItemSelect is shared with cmdAtoLegal_Click, which writes its own format into it.
            ' Here it is read only after supConsultaTabela has run.
            If glbItemSelect <> "" Then
                mskcdTipoSalario.Text = glbItemSelect
                cmdAtoLegal.Enabled = True
            Else
                supVoltaCampo(mskcdTipoSalario)
                cmdAtoLegal.Enabled = False
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdTipoSalario.Text = "" Then
                supVoltaCampo(mskcdTipoSalario)
            Else
                Leitura()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the code when the field loses focus and loads its row through Leitura.
    ''' </summary>
    Public Sub mskcdTipoSalario_Leave()
        Try
            ' When focus is moving to a navigation button, validation is skipped so the button's
            ' click can run without a required-field message.
            If Form.ActiveControl6 Is cmdProximoTipoSalario Then Exit Sub
            If Form.ActiveControl6 Is cmdTipoSalarioAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroTipoSalario Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoTipoSalario Then Exit Sub
            If supValidaCampo(mskcdTipoSalario) = False Then Exit Sub

            ' Zero, empty and non-numeric input all give Val 0 and are rejected as missing.
            If Val(mskcdTipoSalario.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                mskcdTipoSalario.Clear()
                supVoltaCampo(mskcdTipoSalario)
                Exit Sub
            End If

            Leitura()
            cmdAtoLegal.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when any SALARIOFAIXA row uses the given code, and 0 otherwise or when the query
    ''' cannot be opened. The untyped parameter hides the field of the same name, so Val works on
    ''' the passed text; for example, "5" queries cdSalario = 5.
    ''' </summary>
    Private Function ProcuraNaFaixaSalaria(mskcdTipoSalario) As Short
        Dim rs As DAORecordset

        ProcuraNaFaixaSalaria = 0

        If Not supCreateRecordset(String.Format("SELECT cdSalario " & vbCrLf &
                                                "                         FROM SALARIOFAIXA " & vbCrLf &
                                                "                        WHERE cdSalario = {0}", Val(mskcdTipoSalario)),
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, rs) Then Exit Function

        If Not rs.EOF Then ProcuraNaFaixaSalaria = -1

        rs.Close()
    End Function

    ''' <summary>
    ''' Deletes the loaded code after four checks in order: a description is present, the code is
    ''' unused in SALARIOFAIXA, the user confirms, and the user is authorized. The delete runs
    ''' inside a transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro

        ' An empty description means no existing row is loaded, so there is nothing to delete and
        ' focus goes back to the description.
        If Trim(txtdsTipoSalario.Text) = "" Then
            supVoltaCampo(txtdsTipoSalario)
            Exit Sub
        End If

        If ProcuraNaFaixaSalaria(mskcdTipoSalario.Text) = -1 Then
            supSMsgBox("Não é possível excluir o Tipo de Salário selecionado, pois o mesmo está em uso.", vbExclamation)

            ' Resets the form to choosing mode and pre-fills the next free code.
            sbbButtonBar_Limpa()

            Exit Sub
        End If

        If supFMsgBox("Confirma a Exclusão do Tipo de Salário?", vbQuestion + vbYesNo, 0) = vbYes Then
            ' Authorization is checked only after the user has answered Yes. The transaction
            ' begins only after that check.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            supBeginTrans()
            Dim llSql As String = String.Format("DELETE FROM TipoSalario " & vbCrLf &
                                                "                                 WHERE cdSalario = {0}",
                                                Val(mskcdTipoSalario.Text))
            ' snpExec runs the statement without returning rows; on failure the transaction is
            ' rolled back.
            If Not supCreateRecordset(llSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
            supLimpaForm(Form)
            cmdAtoLegal.Enabled = False
            Exit Sub
        Else
            supVoltaCampo(txtdsTipoSalario)
            cmdAtoLegal.Enabled = False
            Exit Sub
        End If

' supVerificaErro decides the outcome. Result 1 uses Resume to re-execute the statement that
' raised the error. Result 2 clears the form. Any other result leaves the method without further
' action.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                cmdAtoLegal.Enabled = False
                Resume
            Case 2
                supLimpaForm(Form)
                cmdAtoLegal.Enabled = False
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Saves the code and description. The code is read first: if it is absent the row is inserted,
    ''' otherwise it is updated. Because the code passes through Val, "12a" is saved as 12.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Trim(txtdsTipoSalario.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtdsTipoSalario)
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Dim llSql As String = String.Format("SELECT * " & vbCrLf &
                                                "                             FROM TipoSalario " & vbCrLf &
                                                "                            WHERE cdSalario = {0}", Val(mskcdTipoSalario.Text))

            If Not supCreateRecordset(llSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpTipoSalario) Then Exit Sub

            ' Authorization is checked before supBeginTrans, so a refusal leaves no open
            ' transaction.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            supBeginTrans()

            ' The description passes through supDuplicaAspas and is enclosed in double quotes
            ' within the SQL text.
            If snpTipoSalario.EOF Then
                llSql = String.Format("INSERT INTO TipoSalario " & vbCrLf &
                                      "                                (" & vbCrLf &
                                      "                                  cdSalario, " & vbCrLf &
                                      "                                  dsSalario" & vbCrLf &
                                      "                                ) " & vbCrLf &
                                      "                           VALUES " & vbCrLf &
                                      "                                (" & vbCrLf &
                                      "                                  {0}" & vbCrLf &
                                      "                                  ,""{1}"" " & vbCrLf &
                                      "                                )", Val(mskcdTipoSalario.Text), supDuplicaAspas(txtdsTipoSalario.Text))
            Else
                ' cdSalario is set to the same value used in the WHERE clause, so the key never
                ' changes; only dsSalario is updated in practice.
                llSql = String.Format("UPDATE TipoSalario " & vbCrLf &
                                      "                              SET " & vbCrLf &
                                      "                                  cdSalario  = {0}" & vbCrLf &
                                      "                                  ,dsSalario = ""{1}""" & vbCrLf &
                                      "                            WHERE cdSalario  = {2}", Val(mskcdTipoSalario.Text), supDuplicaAspas(txtdsTipoSalario.Text), Val(mskcdTipoSalario.Text))
            End If

            If Not supCreateRecordset(llSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
            ' After the commit, the recordset is closed, the legal-act button is disabled and the
            ' form is cleared with supLimpaForm.
            snpTipoSalario.Close()
            cmdAtoLegal.Enabled = False
            supLimpaForm(Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns to choosing mode with the next free code pre-filled and focus on the code field, the
    ''' same state Form_Load produces.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            sequencia()
            cmdAtoLegal.Enabled = False
            supVoltaCampo(mskcdTipoSalario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When focus moves to the button bar, validation is skipped so a Grava, Exclui or Limpa click
    ''' is not interrupted. Otherwise the description is validated and marked as filled.
    ''' </summary>
    Public Sub txtdsTipoSalario_Leave()
        Try
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            If supValidaCampo(txtdsTipoSalario) = False Then Exit Sub
            supCampoPreenchido(txtdsTipoSalario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#End Region

End Class
