''' <summary>
''' Maintains the TORSATECOutrasRemuneracoes table from a form, where each row pairs a numeric code
''' (cdOutraRemuneracao, typed in mskcd) with a description (dsOutraRemuneracao, in txtDs). A row
''' can reach the screen in three ways: the four navigation buttons, the lookup list on the code
''' field, or leaving the code field. Each of these fills snpWk and then calls TestaLido, which
''' copies the columns into the two fields. Grava inserts or updates the row for the typed code
''' inside a transaction, and Exclui deletes it. Limpa empties the form and proposes the next free
''' code through sequencia, which Form_Load also runs once before the first Form_Paint clears the
''' form through the library.
''' </summary>
Public Class clrTORSATECTipoOutrasRemuneracoes
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds -1 (True) after Form_Load and is reset by the first Form_Paint, so the library clear
    ''' in Form_Paint runs only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido sets this to True (-1) when a row is copied to the form. It goes back to 0 when
    ''' Leitura finds no row, when mskcd_Leave starts a read, and at the end of each navigation.
    ''' </summary>
    Private locTopicoExiste As Short
    ''' <summary>
    ''' Recordset for the row being shown. TestaLido reads its current row, so it must be open and
    ''' positioned on a row before that call, and each caller closes it afterwards.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset


#Region " Eventos do Controle clrTORSATECTipoOutrasRemuneracoes "

    Public WithEvents cmdAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcd As SUControls.ISUMask
    Public WithEvents txtDs As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimo As SUControls.ISUCommandButton

    ''' <summary>
    ''' Steps back to the row with the largest code below the one in mskcd. The subquery takes
    ''' max(cdOutraRemuneracao) under the typed value: with codes 3, 7 and 12 and 10 typed, it gives
    ''' 7. With 3 typed, the max is NULL, the IN matches nothing, and the EOF branch keeps the form
    ''' unchanged.
    ''' </summary>
    Sub cmdAnterior_Click()

        Try

            ' Acts only when this button actually holds focus, so a Click raised while another
            ' control is active is ignored; the other navigation buttons use the same guard.
            If Form.ActiveControl6 IsNot cmdAnterior Then
                Exit Sub
            End If

            ' Disabled while the query runs so that a repeated click cannot start a second read;
            ' the paths that reach the EOF test or load a row re-enable it.
            cmdAnterior.Enabled = False

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Val turns empty or non-numeric text into 0, so an empty code field searches below 0.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM TORSATECOutrasRemuneracoes WHERE cdOutraRemuneracao in" & " (SELECT max(cdOutraRemuneracao) FROM TORSATECOutrasRemuneracoes WHERE cdOutraRemuneracao < " & Val(mskcd.Text) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No earlier row exists, so the form keeps its contents. Focus returns to the editable
            ' field: the code field if no row is loaded, otherwise the description.
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    SULibrary.modSULIB.supVoltaCampo(mskcd)
                Else
                    SULibrary.modSULIB.supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            ' supCreateRecordset without a target fills the shared glbSnapShot, so the row is kept
            ' in snpWk and the shared snapshot is closed before TestaLido reads it.
            snpWk = SULibrary.modSUSQL.glbSnapShot.Clone
            SULibrary.modSUSQL.glbSnapShot.Close()

            TestaLido()
            ' Once a row is shown, delete and save follow the library permission checks. The code
            ' field is locked so the loaded key can't be edited, and focus moves to the
            ' description.
            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the library lookup list by filling the shared glb* settings it reads. The list shows
    ''' cdOutraRemuneracao and dsOutraRemuneracao in columns 7 and 70 wide, sorted by description. A
    ''' picked item's code goes into mskcd and Leitura loads that row; with no pick, focus returns
    ''' to the code field.
    ''' </summary>
    Sub mskcd_ButtonClick()

        Try

            ' Lets pending window messages run before the hourglass and the lookup window appear.
            VBLibrary.VB6Methods.DoEvents6()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            SULibrary.modSULIB.glbTituloConsulta = "Tipo de Outras Remunerações"
            SULibrary.modSULIB.glbNomeTabela = "TORSATECOutrasRemuneracoes"
            SULibrary.modSULIB.glbCampo = "@[cdOutraRemuneracao]@[dsOutraRemuneracao]"
            SULibrary.modSULIB.glbTamanhoColunas = "7 70"
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"

            SULibrary.modSULIB.glbRetorno = "cdOutraRemuneracao dsOutraRemuneracao"
            SULibrary.modSULIB.glbSQL = "SELECT * FROM TORSATECOutrasRemuneracoes"

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY dsOutraRemuneracao"

            SULibrary.modSULIB.glbNomeDatabase = ""
            ' The lookup uses the company ODBC connection string, since glbNomeDatabase is left
            ' empty.
            SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            If SULibrary.modSULIB.glbItemSelect <> "" Then
                mskcd.Text = SULibrary.modSULIB.supRetiraRetorno
                Leitura()
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcd)
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the row whose code is in mskcd after a Yes/No prompt and a menu permission check,
    ''' inside a transaction. The prompt text is filled only when the code is above zero. A
    ''' successful DELETE commits, clears the form and leaves.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        Dim varDefault As String
        Dim varResp As Integer
        Dim varComando As String
        Dim varErro As Integer

        varDefault = ""
        If Val(mskcd.Text) > 0 Then
            varDefault = "M0002 - Confirma a exclusão?"
        End If

        varResp = SULibrary.modSULIB.supFMsgBox(varDefault, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question, 0)
        If varResp = MsgBoxResult.Yes Then
            ' From here a runtime error jumps to L0. There supVerificaErro decides: rotResume
            ' retries the failing statement, rotCancela clears the form, and any other answer
            ' leaves without clearing.
            On Error GoTo L0
            varErro = 0
            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            SULibrary.modSUSQL.supBeginTrans()

            varComando = "DELETE FROM  TORSATECOutrasRemuneracoes WHERE cdOutraRemuneracao = " & Val(mskcd.Text)
            If Not SULibrary.modSUSQL.supCreateRecordset(varComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUExecute, SULibrary.modSUSQL.glbPlataforma) Then
                ' After the rollback, execution falls through into the L0 block below.
                SULibrary.modSUSQL.supRollback()
            Else
                SULibrary.modSUSQL.supCommitTrans()
                SULibrary.modSULIB.supLimpaForm(Form)
                Exit Sub
            End If
L0:
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Select Case SULibrary.modSULIB.supVerificaErro(Err)
                Case Is = SUTratamentoErro.rotResume
                    Resume
                Case Is = SUTratamentoErro.rotCancela
                Case Else
                    Exit Sub
            End Select
            SULibrary.modSULIB.supLimpaForm(Form)
        End If

    End Sub

    ''' <summary>
    ''' Saves the form after the save permission check and after both fields are confirmed as
    ''' filled. Within one transaction it reads the row for the typed code and picks INSERT when
    ''' none exists, otherwise UPDATE of the description. For example, code 5 absent with text abc
    ''' builds INSERT ... VALUES (5, "abc"). The form is cleared whether the command committed or
    ''' rolled back.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Dim varErro As Integer
        Dim varComando As String

        If Not SULibrary.modSULIB.supPermiteGravacao(Form, False, True) Then
            Exit Sub
        End If

        If Not SULibrary.modSULIB.supCampoPreenchido(mskcd) Then
            Exit Sub
        End If

        'trecho acrescentado
        If Not SULibrary.modSULIB.supCampoPreenchido(txtDs) Then
            Exit Sub
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Errors from here jump to L0 at the end of the method.
        On Error GoTo L0
        'Verifica se o Menu de Acesso Permite Gravação
        If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        SULibrary.modSUSQL.supBeginTrans()

        ' ajuste 14/02/2001
        varComando = "SELECT TOP 1 * FROM TORSATECOutrasRemuneracoes" &
                         " where cdOutraRemuneracao = " & Val(mskcd.Text)

        ' This read goes into modComum.snpWork instead of the shared snapshot. It only decides
        ' which command to build and is closed before that command runs.
        If Not SULibrary.modSUSQL.supCreateRecordset(varComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' EOF means no row has this code yet, so a new row is inserted.
        If modComum.snpWork.EOF Then

            varComando = "INSERT INTO TORSATECOutrasRemuneracoes ("
            varComando = varComando & "cdOutraRemuneracao, "
            varComando = varComando & "dsOutraRemuneracao) VALUES ("

            varComando = varComando & Val(mskcd.Text) & ", "
            ' The description goes through supDuplicaAspas and is then wrapped in Chr(34) double
            ' quotes.
            varComando = varComando & "" & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
        Else
            varComando = "UPDATE TORSATECOutrasRemuneracoes SET "
            varComando = varComando & "dsOutraRemuneracao = " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(txtDs.Text) & Chr(34)
            varComando = varComando & "WHERE cdOutraRemuneracao = " & Val(mskcd.Text)
        End If
        modComum.snpWork.Close()

        If Not SULibrary.modSUSQL.supCreateRecordset(varComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUExecute, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSUSQL.supRollback()
        Else
            SULibrary.modSUSQL.supCommitTrans()
        End If
        SULibrary.modSULIB.supLimpaForm(Form)

        Exit Sub
' Error handling matches Exclui: rotResume retries the statement, rotCancela clears the form, and
' any other answer leaves the form as it is.
L0:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case Is = SUTratamentoErro.rotResume
                Resume
            Case Is = SUTratamentoErro.rotCancela
                SULibrary.modSULIB.supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Empties the fields, unlocks the code and turns save and delete off. It then writes the next
    ''' proposed code from sequencia into mskcd and puts focus there.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_form()
            Call sequencia()
            SULibrary.modSULIB.supVoltaCampo(mskcd)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the row with the lowest code by sorting ascending and taking the first; on an empty
    ''' table it only re-enables the button.
    ''' </summary>
    Sub cmdPrimeiro_Click()

        Try

            If Form.ActiveControl6 IsNot cmdPrimeiro Then
                Exit Sub
            End If

            cmdPrimeiro.Enabled = False

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM TORSATECOutrasRemuneracoes ORDER BY cdOutraRemuneracao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If

            snpWk = SULibrary.modSUSQL.glbSnapShot.Clone()
            SULibrary.modSUSQL.glbSnapShot.Close()

            TestaLido()

            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDs)
            cmdPrimeiro.Enabled = True
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the row with the smallest code above the typed one: with codes 3, 7 and 12 and 7
    ''' typed, it gives 12. Past the last code it keeps the form and refocuses the editable field.
    ''' </summary>
    Sub cmdProximo_Click()

        Try

            If Form.ActiveControl6 IsNot cmdProximo Then
                Exit Sub
            End If

            cmdProximo.Enabled = False

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM TORSATECOutrasRemuneracoes WHERE cdOutraRemuneracao > " & Val(mskcd.Text) & " ORDER BY cdOutraRemuneracao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                cmdProximo.Enabled = True
                If mskcd.Enabled Then
                    SULibrary.modSULIB.supVoltaCampo(mskcd)
                Else
                    SULibrary.modSULIB.supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            snpWk = SULibrary.modSUSQL.glbSnapShot.Clone()
            SULibrary.modSUSQL.glbSnapShot.Close()

            TestaLido()
            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDs)
            cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the row with the highest code by sorting descending and taking the first; on an empty
    ''' table it only re-enables the button.
    ''' </summary>
    Sub cmdUltimo_Click()

        Try

            If Form.ActiveControl6 IsNot cmdUltimo Then
                Exit Sub
            End If

            cmdUltimo.Enabled = False

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM TORSATECOutrasRemuneracoes ORDER BY cdOutraRemuneracao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            End If

            snpWk = SULibrary.modSUSQL.glbSnapShot.Clone()
            SULibrary.modSUSQL.glbSnapShot.Close()

            TestaLido()

            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDs)
            cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Applies the default form properties and marks the first paint as pending. It then empties
    ''' the fields and proposes the next code.
    ''' </summary>
    Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)

            ' True is stored as -1 in this Short; Form_Paint tests it as nonzero.
            locPrimeiraVez = True
            Limpa_form()
            Call sequencia()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Paint can fire many times; the flag makes the library clear run only on the first paint.
    ''' </summary>
    Sub Form_Paint()

        Try

            If locPrimeiraVez Then
                locPrimeiraVez = False
                SULibrary.modSULIB.supLimpaForm(Form)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the row for the code in mskcd into snpWk. The code field is locked and the description
    ''' cleared before the query. An unknown code therefore leaves the code locked, the description
    ''' empty and locTopicoExiste at 0, ready for a new entry. A found row is copied by TestaLido,
    ''' delete follows permission, and focus goes to the description.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
        mskcd.Enabled = False
        txtDs.Clear()

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM TORSATECOutrasRemuneracoes where cdOutraRemuneracao = " & Val(mskcd.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma, snpWk) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If

        TestaLido()
        snpWk.Close()
        sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Form, False, False)
        SULibrary.modSULIB.supVoltaCampo(txtDs)
        VBLibrary.VB6Methods.DoEvents6()
    End Sub
    ''' <summary>
    ''' Returns the form to the state for typing a new code: both fields empty, the code editable,
    ''' and save and delete off.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            mskcd.Clear()
            txtDs.Clear()
            mskcd.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' On leaving the code field, a code that passes library validation and is filled starts
    ''' Leitura; an empty code sends focus back.
    ''' </summary>
    Sub mskcd_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(mskcd) Then
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supCampoPreenchido(mskcd) Then
                SULibrary.modSULIB.supVoltaCampo(mskcd)
                Exit Sub
            End If

            locTopicoExiste = 0
            Call Leitura()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Proposes the next code as MAX(cdOutraRemuneracao) + 1: if the highest code is 12, it
    ''' proposes 13. On an empty table MAX is NULL, so it proposes 1.
    ''' </summary>
    Private Sub sequencia()
        'Trecho de codigo para implementar codigo Automatico em topico 

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT MAX(cdOutraRemuneracao) as Ultimo FROM TORSATECOutrasRemuneracoes ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not IsNull(SULibrary.modSUSQL.glbSnapShot("Ultimo").Value) Then
            ' The field value plus 1 is converted to text when assigned to the mask.
            mskcd.Text = SULibrary.modSUSQL.glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If

        SULibrary.modSUSQL.glbSnapShot.Close()
    End Sub
    ''' <summary>
    ''' Copies the current snpWk row into the two fields. When IsNullOrSpace reports the description
    ''' as null or blank, txtDs is cleared instead of assigned. Sets locTopicoExiste to True (-1).
    ''' </summary>
    Private Sub TestaLido()

        mskcd.Text = snpWk("cdOutraRemuneracao").Value

        If IsNullOrSpace(snpWk("dsOutraRemuneracao").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpWk("dsOutraRemuneracao").Value
        End If

        locTopicoExiste = True

    End Sub

    ''' <summary>
    ''' Validates the description on leaving the field. Unlike mskcd_Leave, the result of
    ''' supCampoPreenchido does not change the flow here.
    ''' </summary>
    Sub txtDs_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtDs) Then
                Exit Sub
            End If

            SULibrary.modSULIB.supCampoPreenchido(txtDs)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Passes the form to the SUControlador base constructor; the handlers then use it through
    ''' Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
