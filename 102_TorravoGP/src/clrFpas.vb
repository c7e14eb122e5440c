' Maintains the FPAS table, keyed by a numeric CdFpas with a description DsFpas, through a
' controller whose WithEvents controls raise the handlers below. A code is typed or picked from
' the shared lookup, Leitura loads it and sets LocInIncluir, and Grava then issues an INSERT or an
' UPDATE depending on that flag, while Exclui deletes by code. Four navigation buttons load the
' first, previous, next or last row relative to the code on screen. Every statement goes through
' the shared glbSQL string and supCreateRecordset, and when glbPlataforma is not 1 the writes are
' wrapped in supBeginTrans with supCommitTrans or supRollback. Clearing the form proposes
' MAX(CdFpas)+1 as the next code.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrFpas
    Inherits SULibrary.SUControlador

    Dim DynFpas As VBLibrary.DAORecordset
    Dim locRegistroExiste As Short
    ''' <summary>
    ''' Holds the row being shown. Navigation fills it with a clone of glbSnapShot, and Leitura
    ''' opens it directly; each handler closes it before returning.
    ''' </summary>
    Dim SnpFpas As VBLibrary.DAORecordset
    ''' <summary>
    ''' Decides the statement Grava builds. Nonzero (Leitura sets -1 when the code is not found)
    ''' means INSERT, and zero (an existing row was loaded) means UPDATE.
    ''' </summary>
    Dim LocInIncluir As Short

    Public WithEvents mskcdfpas As SUControls.ISUMask
    Public WithEvents txtdsfpas As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFpasAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeirofpas As SUControls.ISUCommandButton
    Public WithEvents cmdProximoFpas As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoFpas As SUControls.ISUCommandButton

    Public Sub MskCdFpas_ButtonClick()
        Try
            ' The lookup is given either the database name with an empty connect string when
            ' glbPlataforma is 1, or the ODBC connect string with an empty name otherwise.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.connect
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'Preencher variáveis.
            glbTituloConsulta = "FPAS - Fundo de Previdência e Assistência Social"
            glbNomeTabela = "Fpas"
            glbCampo = "[CdFpas][DsFpas]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdFpas"
            glbSQL = "Select * from Fpas order by CdFpas"
            ' supConsultaTabela shows the query described by the glb variables above and hands
            ' back the chosen CdFpas in glbItemSelect. An empty result means the user cancelled,
            ' so focus returns to the code field.
            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdfpas.text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdfpas)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskcdfpas.text = "" Then
                Call supVoltaCampo(mskcdfpas)
            Else
                ' Loading the picked code disables the code field and enables Grava, so focus
                ' moves on to the description.
                Call Leitura()
                Call supVoltaCampo(txtdsfpas)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Exclui()
        On Error GoTo EXCLUI_ERR
        ' An empty description means no record is loaded, so there is nothing to delete.
        If Trim(txtdsfpas.text) = "" Then
            Call supVoltaCampo(txtdsfpas)
            Exit Sub
        End If

        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            ' Platform 1 jumps past the label and never calls supBeginTrans. Both paths still
            ' share the rollback and commit calls below.
            If glbPlataforma = 1 Then
                GoTo EXCLUI_TRANS_COMUM
            Else
                GoTo EXCLUI_COM_TRANS
            End If
EXCLUI_COM_TRANS:
            supBeginTrans()
EXCLUI_TRANS_COMUM:
            ' Val turns the masked text into a number, so "0012" becomes 12 and non-numeric text
            ' becomes 0.
            glbSQL = "DELETE FROM FPAS" & _
                     " WHERE CdFPAS = " & Val(mskcdfpas.text)

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = False Then
                supRollback()
            Else
                ' Atualizar o Log de Atualizações
                supLogAtualizacao(sbbButtonBar.Menu, "EXC FPAS" & _
                                  "-CdFpas:" & mskcdfpas.text)
                supCommitTrans()
            End If
            supLimpaForm(Form)
        End If
        Exit Sub
EXCLUI_ERR:
        ' supVerificaErro classifies the error. A result of 1 retries the failing statement
        ' through Resume, 2 clears the form and restores the pointer, and any other value simply
        ' leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

        Exit Sub
    End Sub

    Public Sub cmdFpasAnterior_Click()
        Try
            ' The button stays disabled while the query runs so a second click cannot start
            ' another fetch. Each exit path below turns it back on, except when supCreateRecordset
            ' fails.
            cmdFpasAnterior.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Takes the largest code below the current one. With codes 3, 5 and 9 and 7 on screen,
            ' the query returns 5.
            glbSQL = "SELECT TOP 1 * " & _
                    "FROM FPAS " & _
                    "WHERE CdFPAS < " & CInt(Val(mskcdfpas.Text)) & " ORDER BY CdFPAS DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No lower code exists, so the form is left unchanged and focus goes to whichever
            ' field is still editable.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdFpasAnterior.Enabled = True

                If mskcdfpas.Enabled Then
                    supVoltaCampo(mskcdfpas)
                Else
                    supVoltaCampo(txtdsfpas)
                End If

                Exit Sub
            End If

            ' The row is cloned so the shared glbSnapShot can be closed before the fields are
            ' read.
            SnpFpas = glbSnapShot.Clone()

            glbSnapShot.Close()

            mskcdfpas.Text = SnpFpas("CdFpas").Value
            txtdsfpas.Text = SnpFpas("DsFpas").Value

            ' A row loaded by navigation already exists, so a later Grava becomes an UPDATE, and
            ' the code field is locked because the key must not change.
            LocInIncluir = 0
            SnpFpas.Close()
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdfpas.Enabled = False
            supVoltaCampo(txtdsfpas)

            cmdFpasAnterior.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdFpasAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    End Sub

    Public Sub sbbButtonBar_Grava()
        On Error GoTo GRAVA_ERR


        ' A blank or whitespace-only description blocks both the insert and the update.
        If Trim(txtdsfpas.text) = "" Then
            supSMsgBox("Descrição do FPAS deve ser informada!", vbExclamation)
            supVoltaCampo(txtdsfpas)
            Exit Sub
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        If glbPlataforma = 1 Then
            GoTo GRAVA_TRANS_COMUM
        Else
            GoTo GRAVA_COM_TRANS
        End If
GRAVA_COM_TRANS:
        supBeginTrans()
GRAVA_TRANS_COMUM:
        Dim INC As Short
        ' INC is False on the insert branch and True on the update branch. The log call below
        ' turns that into "INC" or "ALT".
        If LocInIncluir <> 0 Then
            INC = False
            glbSQL = "INSERT INTO FPAS " & _
                  "(CdFPAS, DsFPAS) " & _
                  "VALUES (" & Val(mskcdfpas.text) & ", "
            ' Single quotes are doubled so the text stays inside the SQL literal, so "it's" is
            ' written as 'it''s'.
            glbSQL = glbSQL & "'" & Replace(txtdsfpas.text, "'", "''") & "')"
        Else
            INC = True
            glbSQL = "UPDATE FPAS SET" & _
                    " DsFPAS = '" & Replace(txtdsfpas.text, "'", "''") & "'" & _
                    " WHERE CdFPAS = " & Val(mskcdfpas.text)
        End If

        ' The log entry is written before the commit, so it is only recorded when the statement
        ' succeeded.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = False Then
            supRollback()
        Else
            ' Atualizar o Log de Atualizações
            supLogAtualizacao(sbbButtonBar.Menu, (IIf(INC = False, "INC", "ALT")) & _
                              " FPAS" & _
                              "-CdFpas:" & mskcdfpas.text)
            supCommitTrans()
        End If
        ' The form is cleared whether the statement succeeded or was rolled back.
        supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
GRAVA_ERR:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

        Exit Sub
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try
            Dim rscdFpas As VBLibrary.DAORecordset

            'Inicializa arquivo de impressão
            Call supLimpaForm(Form)
            'Preeche sql e abre Recordset

            glbSQL = "Select * from Fpas order by CdFpas"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Dynaset, glbPlataforma, rscdFpas) = True Then


                ' An empty table, or a report that fails to initialise, jumps to CasoFechado,
                ' which still closes the recordset and resets the form.
                If rscdFpas.EOF Then
                    Call supSMsgBox("Tabela Vazia!", vbExclamation)
                    GoTo CasoFechado
                End If

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' The header text joins the company name and the reference month, formatted as
                ' mm/yyyy, each wrapped in <@ and @> markers.
                If supInicializaRelatorio(142, "<@" & _
                 glbNomeEmpresa & _
                 "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                 "@>", Nothing) = False Then GoTo CasoFechado


                While Not rscdFpas.EOF
                    ' The cancel flag is checked before every row so that a report stopped by the
                    ' user ends after the last row already printed.
                    If glbRelatorioCancelado Then Exit While
                    'Preenche arquivo de impressão.
                    glbColunas(1).dsTexto = rscdFpas("CdFpas").Value
                    ' Column 2 is a blank spacer between the code and the description.
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = rscdFpas("DsFpas").Value
                    supMontaImprimeLinhaDetalhe()
                    rscdFpas.MoveNext()

                End While

                supFinalizaRelatorio(Nothing)
            End If
CasoFechado:
                rscdFpas.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Call supLimpaForm(Form)
                Call supVoltaCampo(mskcdfpas)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Unlike Limpa_form, this also proposes a new code, resets locRegistroExiste and puts
            ' focus back on the code field.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Call Limpa_form()
            Call sequencia()
            locRegistroExiste = 0
            Call supVoltaCampo(mskcdfpas)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdPrimeirofpas_Click()
        Try
            cmdPrimeirofpas.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Unlike the previous and next buttons, first and last ignore the code on screen and
            ' read the ends of the ordered table.
            glbSQL = "SELECT TOP 1 * FROM FPAS ORDER BY CdFPAS"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty table leaves the form as it is and returns focus to the code field.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdfpas)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeirofpas.Enabled = True
                Exit Sub
            End If

            SnpFpas = glbSnapShot.Clone()

            glbSnapShot.Close()

            mskcdfpas.Text = SnpFpas("CdFpas").Value
            txtdsfpas.Text = SnpFpas("DsFpas").Value

            LocInIncluir = 0
            SnpFpas.Close()
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdfpas.Enabled = False
            supVoltaCampo(txtdsfpas)

            cmdPrimeirofpas.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdPrimeirofpas_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    End Sub

    Public Sub cmdProximoFpas_Click()
        Try
            cmdProximoFpas.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Takes the smallest code above the current one. With codes 3, 5 and 9 and 5 on
            ' screen, the query returns 9.
            glbSQL = "SELECT TOP 1 * " & _
                    "FROM FPAS " & _
                    "WHERE CdFPAS > " & CInt(Val(mskcdfpas.Text)) & " ORDER BY CdFPAS "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximoFpas.Enabled = True
                If mskcdfpas.Enabled Then
                    supVoltaCampo(mskcdfpas)
                Else
                    supVoltaCampo(txtdsfpas)
                End If
                Exit Sub
            End If
            SnpFpas = glbSnapShot.Clone()
            glbSnapShot.Close()

            mskcdfpas.Text = SnpFpas("CdFpas").Value
            txtdsfpas.Text = SnpFpas("DsFpas").Value

            LocInIncluir = 0
            SnpFpas.Close()
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdfpas.Enabled = False
            supVoltaCampo(txtdsfpas)
            cmdProximoFpas.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdProximoFpas_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    End Sub

    Public Sub cmdUltimoFpas_Click()
        Try
            cmdUltimoFpas.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Descending order with TOP 1 yields the highest code.
            glbSQL = "SELECT TOP 1 * FROM FPAS ORDER BY CdFPAS DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdfpas)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimoFpas.Enabled = True
                Exit Sub
            End If

            SnpFpas = glbSnapShot.Clone()

            glbSnapShot.Close()

            mskcdfpas.Text = SnpFpas("CdFpas").Value
            txtdsfpas.Text = SnpFpas("DsFpas").Value

            LocInIncluir = 0
            SnpFpas.Close()
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdfpas.Enabled = False
            supVoltaCampo(txtdsfpas)
            cmdUltimoFpas.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdUltimoFpas_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    End Sub

    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The form is cleared first and then sequencia writes the proposed new code into the
            ' now empty code field.
            Call Limpa_form()
            Call sequencia()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Leitura()

        ' TOP 1 keeps at most one row even if the code were repeated.
        glbSQL = "SELECT TOP 1 * FROM FPAS WHERE CdFPAS = " & Val(mskcdfpas.text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, SnpFpas) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The record is first assumed to be new, with Grava enabled and the key locked. Only a
        ' matching row below switches the flag to UPDATE and enables Exclui.
        LocInIncluir = True
        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        mskcdfpas.Enabled = False

        If Not SnpFpas.EOF Then
            txtdsfpas.text = SnpFpas("DsFpas").Value

            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            LocInIncluir = False
        End If

        SnpFpas.Close()

    End Sub

    Private Sub Limpa_form()
        Try
            ' Leaves the form ready for a new entry: both fields empty, Grava and Exclui disabled
            ' and the code field editable again.
            Call mskcdfpas.Clear()
            Call txtdsfpas.Clear()
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdfpas.Enabled = True
            Exit Sub
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskCdFpas_Leave()
        Try
            ' Leaving the code field for one of the four navigation buttons skips validation and
            ' the lookup, so that button's click loads its own row instead.
            If Form.ActiveControl6 Is cmdProximoFpas Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdFpasAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdPrimeirofpas Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoFpas Then
                Exit Sub
            End If

            ' An empty code is rejected before Leitura so the query never runs with Val("") = 0.
            If Not supValidaCampo(mskcdfpas) Then Exit Sub
            If mskcdfpas.text = "" Then
                supSMsgBox("Informe o Código Fpas!", vbExclamation)
                supVoltaCampo(mskcdfpas)
                Exit Sub
            End If

            Call Leitura()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub ReabreArquivo()


    End Sub
    Private Sub sequencia()
        ' MAX returns one row even on an empty table, with a null value in that case.
        glbSQL = "SELECT MAX(CdFPAS) as UltimoFPAS FROM FPAS "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' A maximum of 41 proposes 42, and an empty table proposes "1".
        If Not IsNull(glbSnapShot("UltimoFPAS").Value) Then
            mskcdfpas.Text = glbSnapShot("UltimoFPAS").Value + 1
        Else
            mskcdfpas.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub

    Public Sub TxtDsFpas_Leave()
        Try
            ' The result is ignored, so leaving the description never blocks focus.
            Call supValidaCampo(txtdsfpas)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form passed in is handed to SUControlador, which exposes it through Form for the helpers
    ''' used above.
    ''' </summary>
    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
