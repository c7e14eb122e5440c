' Maintains the rows of EntidadeExternaParametros, each keyed by the numeric code cdMensagem, with
' a text dsMensagem and two numbering flags, inTipoNum and inNumEntidade, stored as -1 or 0.
' Form_Load clears the form, proposes the next free code through sequencia and then shows row 1.
' The lookup button, code entry and the four navigation buttons fetch one row and pass it to
' TestaLido, which fills the code and description and locks the code field. Grava inserts or
' updates the description of one code, then writes the chosen numbering flags to every row, all in
' one transaction. Exclui removes one code other than 1 and resets the flags of all remaining
' rows.
Option Explicit On

Imports Torravo.GP.clrModulosRH
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods

Public Class clrParametroRPA
    Inherits SUControlador

    ''' <summary>
    ''' Set to -1 by TestaLido after a row is shown, and to 0 when navigation finishes or Leitura
    ''' finds no row for the code.
    ''' </summary>
    Dim glfTopicoExiste As Short

    ''' <summary>
    ''' The buttons are looked up by the keys "Grava", "Exclui" and "Limpa"; the handlers below
    ''' follow the sbbButtonBar_ name pattern.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Holds cdMensagem; editable only while no stored row is loaded, then disabled after each
    ''' read.
    ''' </summary>
    Public WithEvents mskcd As ISUMask

    Public WithEvents txtDs As ISUMask

    ''' <summary>
    ''' Mirror inTipoNum: automatic is -1, manual is 0.
    ''' </summary>
    Public WithEvents optNumAutomatica As ISUOptionButton
    Public WithEvents optNumManual As ISUOptionButton

    ''' <summary>
    ''' Shown only with manual numbering; its two options mirror inNumEntidade: per entity is -1,
    ''' general is 0.
    ''' </summary>
    Public WithEvents FraNumeraoEntidade As ISUFrame
    Public WithEvents OptNumEntidade As ISUOptionButton
    Public WithEvents OptNumGeral As ISUOptionButton
    Public WithEvents cmdAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiro As ISUCommandButton
    Public WithEvents cmdProximo As ISUCommandButton
    Public WithEvents cmdUltimo As ISUCommandButton

    '##ModelId=38558A1C0124
    Private Sub Leiturainicial()
        ' Loads the row with code 1 when the screen opens; if that row is absent, the code
        ' proposed by sequencia stays in place. The code field stays editable here, unlike after
        ' the other reads.
        Dim snpParametros As DAORecordset

        Try
            ' Both buttons take their state from the write permission; Exclui is not checked
            ' against the delete permission here.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, False, False)

            If Not supCreateRecordset("SELECT * FROM EntidadeExternaParametros WHERE cdMensagem = 1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

            If snpParametros.EOF = False Then

                mskcd.Text = CStr(snpParametros("cdMensagem").Value)
                txtDs.Text = CStr(snpParametros("dsMensagem").Value)

                ' A value other than -1 or 0 selects neither option; the Else below hides the
                ' frame for any value except 0.
                If snpParametros("inTipoNum").Value = -1 Then
                    optNumAutomatica.Value = True
                End If

                If snpParametros("inTipoNum").Value = 0 Then
                    optNumManual.Value = True

                    FraNumeraoEntidade.Visible = True

                    If snpParametros("inNumEntidade").Value = -1 Then
                        OptNumEntidade.Value = True
                    End If

                    If snpParametros("inNumEntidade").Value = 0 Then
                        OptNumGeral.Value = True
                    End If

                Else

                    FraNumeraoEntidade.Visible = False

                End If
            End If

        Finally
            ' Runs on the early Exit Sub too, so the snapshot is closed on every path.
            If Not snpParametros Is Nothing Then snpParametros.Close()
        End Try

    End Sub
    '##ModelId=38558A1C00C6
    Public Sub cmdAnterior_Click()
        ' Moves to the stored code just below the one in the code field.
        Dim snpParametros As DAORecordset
        Dim strSQL As New System.Text.StringBuilder

        Try
            ' The body runs only when this button is the form's active control; otherwise the
            ' handler does nothing.
            If Me.Form.ActiveControl6 Is cmdAnterior Then

                ' Disabled while the query runs and re-enabled in Finally, whichever way the
                ' method exits.
                cmdAnterior.Enabled = False

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                strSQL.Append("SELECT * FROM EntidadeExternaParametros WHERE cdMensagem in")
                ' The subquery picks the largest code below the current one; with codes 1, 3 and 7
                ' and 7 in the field it returns 3. Empty text gives Val 0, so no row matches.
                strSQL.Append(String.Format(" (SELECT max(cdMensagem) FROM EntidadeExternaParametros WHERE cdMensagem < {0})", CInt(Val(mskcd.Text))))

                If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

                ' No lower code: focus returns to the code field if it is still editable, else to
                ' the description.
                If snpParametros.EOF = True Then
                    If mskcd.Enabled = True Then
                        supVoltaCampo(mskcd)
                    Else
                        supVoltaCampo(txtDs)
                    End If
                Else

                    TestaLido(snpParametros)

                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True

                    ' A stored row is now shown, so its key can no longer be edited.
                    mskcd.Enabled = False
                    supVoltaCampo(txtDs)

                    glfTopicoExiste = 0
                End If
            End If

        Catch objException As Exception
            ' Errors go to supTrataErro through the VB Err object, not the caught exception.
            supTrataErro(Err, Nothing)
        Finally
            If Not snpParametros Is Nothing Then snpParametros.Close()
            cmdAnterior.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    '##ModelId=38558A1D0014
    Public Sub mskcd_ButtonClick()

        Try

            ' Fills the global lookup settings that supConsultaTabela reads; the chosen value
            ' comes back in glbItemSelect.
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Constante que define o texto do formulário do form que será chamado
            glbTituloConsulta = "Texto do RPA"

            'Nome da tabela que será consultada
            glbNomeTabela = "EntidadeExternaParametros"

            'Campos da tabela que serão mostrados no select (o Primeiro campo é o que será retornado
            '*** colocar entre [ ]
            glbCampo = "[cdMensagem] [dsMensagem]"

            'Tamanho das colunas da tabela mostrada
            glbTamanhoColunas = "7 120"

            'Nome das colunas da tabela que será mostrada
            glbNomeColunas = "[Código] [Descrição]"

            'Campo que será retornado (não é necessário colocar entre [ ])
            glbRetorno = "cdMensagem"

            'SQL de pesquisa dos dados
            glbSQL = "SELECT * FROM EntidadeExternaParametros"
            glbSQL = glbSQL &
                     " ORDER BY cdMensagem"

            'Nome do database que será consultado (informado somente se for diferente do database
            'atual, conforme uso na tela "Configurações do Usuário").
            glbNomeDatabase = ""
            'será consultada (informado somente se for diferente do database que está sendo usado,
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' Blocks until the user picks a row or cancels; an empty glbItemSelect means nothing
            ' was chosen.
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcd.Text = CStr(glbItemSelect)
                ' Leitura reads the row for the chosen code and locks the code field.
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    '##ModelId=38558A1D00C0
    Public Sub optNumAutomatica_Click()

        Try
            ' Automatic numbering has no per-entity choice, so the frame is hidden; its options
            ' keep their values and Grava still writes them.
            FraNumeraoEntidade.Visible = False

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '##ModelId=38558A1D0082
    Public Sub optNumManual_Click()

        Try
            FraNumeraoEntidade.Visible = True

            ' Ensures one sub-option is selected when switching to manual, defaulting to general
            ' numbering.
            If OptNumGeral.Value = False And OptNumEntidade.Value = False Then
                OptNumGeral.Value = True
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '##ModelId=38558A1D008C
    Public Sub sbbButtonBar_Exclui()

        ' For a code of 0 or an empty field the message stays empty but the confirmation box is
        ' still shown.
        Dim strMens As String = ""
        Dim strSQL As New System.Text.StringBuilder

        If Val(mskcd.Text) > 0 Then
            strMens = "M0002 - Confirma a exclusão?"
        End If

        If supFMsgBox(strMens, vbYesNo + vbQuestion, 0) = MsgBoxResult.Yes Then

            ' The error trap is armed only after confirmation; from here on any error jumps to
            ' TrataErro.
            On Error GoTo TrataErro
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            supBeginTrans()

            strSQL.Append("DELETE FROM  EntidadeExternaParametros")
            strSQL.Append(String.Format(" WHERE cdMensagem = {0}", Val(mskcd.Text)))
            ' This extra condition keeps row 1 from ever being deleted: with code 1 the statement
            ' matches nothing.
            strSQL.Append(" AND cdMensagem > 1")

            ' supCreateRecordset also runs action statements; with no recordset argument nothing
            ' is returned to close.
            If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma) Then
                supRollback()
                GoTo TrataErro
            End If

            strSQL.Clear()

            ' No WHERE clause: every remaining row is reset to automatic numbering with
            ' inNumEntidade NULL.
            strSQL.Append("UPDATE EntidadeExternaParametros SET ")
            strSQL.Append(" inTipoNum = -1 , inNumEntidade = NULL ")

            If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma) Then
                supRollback()
                GoTo TrataErro
            End If

            supCommitTrans()
            ' After commit the form is cleared and the code field refocused; Limpa_form reloads
            ' the flags from the table.
            supLimpaForm(Me.Form)
            supVoltaCampo(mskcd)
            Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears the
' form, any other value just leaves the method.
TrataErro:
            Screen6.MousePointer = MousePointerConstants.vbDefault

            Select Case supVerificaErro(Err)

                Case 1
                    Resume

                Case 2
                    supLimpaForm(Me.Form)

            End Select

        End If

    End Sub


    '##ModelId=385C1BA103B0
    Public Sub sbbButtonBar_Grava()
        Dim snpParametros As DAORecordset
        Dim strSQL As New System.Text.StringBuilder

        ' Permission and required-field checks run before the error trap and the transaction
        ' start.
        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        On Error GoTo TrataErro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        ' Whether a row with this code exists decides between INSERT and UPDATE of the
        ' description.
        strSQL.Append("SELECT TOP 1 * FROM EntidadeExternaParametros ")
        strSQL.Append(String.Format(" WHERE cdMensagem = {0}", Val(mskcd.Text)))

        If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpParametros.EOF = True Then
            strSQL.Clear()

            strSQL.Append("INSERT INTO EntidadeExternaParametros (")
            strSQL.Append("cdMensagem, ")
            strSQL.Append("dsMensagem")
            strSQL.Append(") VALUES (")
            strSQL.Append(String.Format("{0}, ", Val(mskcd.Text)))
            ' The description goes through supDuplicaAspas and is then wrapped in double quotes
            ' inside the SQL text.
            strSQL.Append(String.Format("""{0}""", supDuplicaAspas(txtDs.Text)))
            strSQL.Append(")")
        Else
            strSQL.Clear()

            strSQL.Append("UPDATE EntidadeExternaParametros SET ")
            strSQL.Append(String.Format("dsMensagem = ""{0}""", supDuplicaAspas(txtDs.Text)))
            strSQL.Append(String.Format(" WHERE cdMensagem = {0}", Val(mskcd.Text)))
        End If

        ' The lookup snapshot is closed before the write is executed.
        snpParametros.Close()

        If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            supRollback()
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        strSQL.Clear()

        ' No WHERE clause: the numbering flags are written to every row, so all rows share one
        ' setting. Manual with general numbering, for example, writes inTipoNum = 0 and
        ' inNumEntidade = 0.
        strSQL.Append("UPDATE EntidadeExternaParametros SET ")

        If optNumAutomatica.Value Then
            strSQL.Append(" inTipoNum = -1 ")
        Else
            strSQL.Append(" inTipoNum = 0 ")
        End If

        ' inNumEntidade is written even with automatic numbering; when general is not selected it
        ' becomes -1.
        If OptNumGeral.Value = True Then
            strSQL.Append(" ,inNumEntidade = 0 ")
        Else
            strSQL.Append(" ,inNumEntidade = -1 ")
        End If

        If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma) Then
            supRollback()
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        supCommitTrans()
        ' The form is cleared after commit, so the user starts again from an empty code field.
        supLimpaForm(Me.Form)
        Exit Sub

' Same outcome as in Exclui: 1 retries, 2 clears the form.
TrataErro:
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me.Form)

        End Select

    End Sub
    '##ModelId=385C1BA103DA
    Public Sub sbbButtonBar_Limpa()

        Try
            ' Clearing empties the code, so sequencia must run after Limpa_form to propose the
            ' next free code before focus returns.
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    '##ModelId=38558A1D0208
    Public Sub cmdPrimeiro_Click()
        Dim snpParametros As DAORecordset

        Try
            If Me.Form.ActiveControl6 Is cmdPrimeiro Then

                cmdPrimeiro.Enabled = False

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Lowest code in the table.
                If Not supCreateRecordset("SELECT TOP 1 * FROM EntidadeExternaParametros ORDER BY cdMensagem", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

                ' Empty table: nothing is shown, and Finally still re-enables the button and
                ' pointer.
                If snpParametros.EOF = True Then
                    Exit Sub
                Else

                    TestaLido(snpParametros)

                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True

                    mskcd.Enabled = False
                    supVoltaCampo(txtDs)

                    glfTopicoExiste = 0

                End If
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpParametros Is Nothing Then snpParametros.Close()
            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    '##ModelId=38558A1D0190
    Public Sub cmdProximo_Click()
        Dim snpParametros As DAORecordset

        Try
            If Me.Form.ActiveControl6 Is cmdProximo Then

                cmdProximo.Enabled = False

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Smallest code above the current one; with codes 1, 3 and 7 and 3 in the field
                ' this reads 7.
                If Not supCreateRecordset("SELECT TOP 1 * FROM EntidadeExternaParametros WHERE cdMensagem > " & CStr(CInt(Val(mskcd.Text))) & " ORDER BY cdMensagem ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpParametros.EOF = True Then
                    If mskcd.Enabled = True Then
                        supVoltaCampo(mskcd)
                    Else
                        supVoltaCampo(txtDs)
                    End If
                Else

                    TestaLido(snpParametros)

                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True

                    mskcd.Enabled = False
                    supVoltaCampo(txtDs)

                    glfTopicoExiste = 0
                End If
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpParametros Is Nothing Then snpParametros.Close()
            cmdProximo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    '##ModelId=38558A1E00A2
    Public Sub cmdUltimo_Click()
        Dim snpParametros As DAORecordset

        Try
            If Me.Form.ActiveControl6 Is cmdUltimo Then

                cmdUltimo.Enabled = False

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Highest code in the table.
                If Not supCreateRecordset("SELECT TOP 1 * FROM EntidadeExternaParametros ORDER BY cdMensagem DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

                If snpParametros.EOF = True Then
                    Exit Sub
                Else

                    TestaLido(snpParametros)

                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True

                    mskcd.Enabled = False
                    supVoltaCampo(txtDs)

                    glfTopicoExiste = 0

                End If
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpParametros Is Nothing Then snpParametros.Close()
            cmdUltimo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    '##ModelId=38A135A60182
    Public Sub Form_Load()

        ' Order matters: Limpa_form clears the fields and loads the flags, sequencia then fills
        ' the code, and Leiturainicial finally overwrites it with row 1 when that row exists.
        Try

            'ajusta valores padrão de Font.Bold e Font.Size dos objetos
            'após o load do formulário
            ajustaPropriedadesPadrao(Me.Form)

            'Limpando Form
            Limpa_form()

            sequencia()
            Leiturainicial()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when RMIP2Vinculo has any row whose cdVinculoRMIP equals the current code; a
    ''' failed query or any exception gives False.
    ''' </summary>
    Public Function PossuiDePara() As Boolean
        Dim snpSql As DAORecordset
        Dim strSQL As New System.Text.StringBuilder
        Dim result As Boolean

        Try

            strSQL.Append("SELECT * FROM RMIP2Vinculo ")
            strSQL.Append(String.Format(" WHERE cdVinculoRMIP = {0}", Val(mskcd.Text)))

            If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpSql) Then Return False

            If snpSql.EOF = False Then
                result = True
            Else
                result = False
            End If
        Catch
            result = False
        Finally
            If Not snpSql Is Nothing Then snpSql.Close()
        End Try

        Return result

    End Function

    '##ModelId=38558A1E008C
    Private Sub Leitura()
        ' Loads the row for the typed code. If none exists the code stays locked with an empty
        ' description, ready for a new entry that Grava will insert.
        Dim snpParametros As DAORecordset

        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            mskcd.Enabled = False
            ' The description is cleared first so a missing row never shows the previous record's
            ' text.
            txtDs.Text = ""

            If Not supCreateRecordset(String.Format("SELECT * FROM EntidadeExternaParametros WHERE cdMensagem = {0}", Val(mskcd.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

            'Caso não encontre registro
            If snpParametros.EOF = True Then
                glfTopicoExiste = 0
                Exit Sub
            Else
                TestaLido(snpParametros)

                ' A second, identical query supplies the numbering flags; TestaLido sets only the
                ' code and description.
                If Not supCreateRecordset(String.Format("SELECT * FROM EntidadeExternaParametros WHERE cdMensagem = {0}", Val(mskcd.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

                If snpParametros.EOF = False Then

                    If snpParametros("inTipoNum").Value = -1 Then
                        optNumAutomatica.Value = True
                    End If

                    If snpParametros("inTipoNum").Value = 0 Then
                        optNumManual.Value = True

                        FraNumeraoEntidade.Visible = True

                        If snpParametros("inNumEntidade").Value = -1 Then
                            OptNumEntidade.Value = True
                        End If

                        If snpParametros("inNumEntidade").Value = 0 Then
                            OptNumGeral.Value = True
                        End If

                    Else
                        FraNumeraoEntidade.Visible = False
                    End If

                End If

                ' Delete is enabled only when a stored row was found.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

                DoEvents6()

            End If

        Finally
            If Not snpParametros Is Nothing Then snpParametros.Close()
        End Try

    End Sub
    '##ModelId=38A135A60186
    Private Sub Limpa_form()
        ' Resets the form to entry mode and reloads the shared numbering flags from the table.
        Dim snpParametros As DAORecordset

        Try
            mskcd.Text = ""
            txtDs.Text = ""

            mskcd.Enabled = True

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Visible by default; stays so only when the table is empty or the first row has
            ' manual numbering.
            FraNumeraoEntidade.Visible = True

            ' No ORDER BY, so the flags come from whichever row is returned first; since Grava and
            ' Exclui write the flags to all rows, any row gives the same values.
            If Not supCreateRecordset("SELECT * FROM EntidadeExternaParametros", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

            If snpParametros.EOF = False Then

                If snpParametros("inTipoNum").Value = -1 Then
                    optNumAutomatica.Value = True
                End If

                If snpParametros("inTipoNum").Value = 0 Then
                    optNumManual.Value = True

                    FraNumeraoEntidade.Visible = True

                    If snpParametros("inNumEntidade").Value = -1 Then
                        OptNumEntidade.Value = True
                    End If

                    If snpParametros("inNumEntidade").Value = 0 Then
                        OptNumGeral.Value = True
                    End If

                Else
                    FraNumeraoEntidade.Visible = False
                End If
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpParametros Is Nothing Then snpParametros.Close()
        End Try

    End Sub
    '##ModelId=385C1BA2004E
    Public Sub mskcd_Leave()

        Try

            ' Validation runs first; an empty code returns focus, any other code is read through
            ' Leitura.
            If Not supValidaCampo(mskcd) Then Exit Sub

            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
            Else
                Leitura()
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '##ModelId=38A135A602BC
    Private Sub sequencia()
        Dim snpParametros As DAORecordset
        Dim strSQL As New System.Text.StringBuilder

        Try
            ' Proposes the first free code. The first branch yields 1 when the table has rows but
            ' none with code 1; the second takes the smallest code whose successor is missing,
            ' plus one. With codes 1, 2 and 4 the result is 3; with 2, 3 and 5 the branches give 1
            ' and 4, and the first row returned is used.
            strSQL.Append(" Select 1 AS ProximoCodigo FROM EntidadeExternaParametros WHERE NOT EXISTS (SELECT 1 FROM EntidadeExternaParametros WHERE cdMensagem = 1) UNION")
            strSQL.Append(" Select MIN(cdMensagem)+1 as ProximoCodigo")
            strSQL.Append(" From EntidadeExternaParametros H1")
            strSQL.Append(" Where Not Exists (Select 1 from EntidadeExternaParametros H2 Where (H1.cdMensagem+1) = H2.cdMensagem)")

            If Not supCreateRecordset(strSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpParametros) Then Exit Sub

            ' On an empty table the first branch returns no row and MIN over no rows is NULL, so
            ' the code defaults to 1.
            If Not IsNull(snpParametros("ProximoCodigo").Value) Then
                mskcd.Text = CStr(snpParametros("ProximoCodigo").Value)
            Else
                mskcd.Text = "1"
            End If

        Finally
            If Not snpParametros Is Nothing Then snpParametros.Close()
        End Try

    End Sub
    '##ModelId=38A135A602EA
    Private Sub TestaLido(ByVal snpParametros As DAORecordset)

        mskcd.Text = CStr(snpParametros("cdMensagem").Value)

        ' A null or blank description shows as empty text.
        If IsNullOrSpace(snpParametros("dsMensagem").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = CStr(snpParametros("dsMensagem").Value)
        End If

        ' Marks that a stored row is now on screen.
        glfTopicoExiste = -1
    End Sub

    '##ModelId=38D006D1031C
    Public Sub txtDs_Leave()

        Try
            ' Only checks the field; no data is read or written when focus leaves the description.
            If Not supValidaCampo(txtDs) Then Exit Sub

            If Not supCampoPreenchido(txtDs) Then Exit Sub

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(ByVal parForm As ISUForm)

        ' Hands the form to the SUControlador base.
        MyBase.New(parForm)

    End Sub

End Class
