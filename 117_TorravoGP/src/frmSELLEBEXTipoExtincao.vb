' Maintains the table of extinction types (SELLEBEXTipoDesligamento): each row has a numeric code
' (cdDesligamento), shown in mskcd, and a description (dsDesligamento), shown in txtDs. The user
' can browse rows in code order, pick a row from a lookup dialog or type a code, then save it as
' an insert or update, or delete it. Every browse or lookup fills a working recordset, and
' TestaLido copies its row into the form. The code field is then disabled, so the shown code is
' the key for Grava and Exclui. Limpa_form followed by sequencia puts the form back into entry
' state and proposes the next free code.
Imports VBLibrary
Imports SULibrary

Public Class frmSELLEBEXTipoExtincao
    ''' <summary>
    ''' Set to -1 by Form_Load and to 0 by the first Form_Paint, so supLimpaForm runs on the first
    ''' paint only.
    ''' </summary>
    Dim locPrimeiraVez As Int16
    ''' <summary>
    ''' Set True by TestaLido when a row has been copied into the form, and False when a lookup
    ''' finds nothing or after a navigation button has finished loading.
    ''' </summary>
    Dim locTopicoExiste As Int16

    Dim x As Int16

    ''' <summary>
    ''' Working recordset shared by Leitura, TestaLido and the navigation buttons. It is either
    ''' cloned from glbSnapShot or filled directly by supCreateRecordset, and it must sit on a row
    ''' whenever TestaLido reads it.
    ''' </summary>
    Dim snpWk As DAORecordset


    ''' <summary>
    ''' Loads the row with the largest code below the current one. Example: with codes 3, 5 and 9
    ''' and 9 on screen, the subquery returns 5 and row 5 is shown. With an empty code field Val
    ''' gives 0, no code is below 0, and the EOF branch runs.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

        Try
            ' The handler does nothing unless the window handle returned by GetFocus belongs to
            ' this button.
            If GetFocus() <> Me.cmdAnterior.hWnd Then Exit Sub
            ' The button stays disabled while the query runs, so it cannot be triggered again; it
            ' is enabled again on the EOF path and after a successful load.
            Me.cmdAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT * FROM SELLEBEXTipoDesligamento WHERE cdDesligamento in"
            glbSQL = glbSQL & " (SELECT max(cdDesligamento) FROM SELLEBEXTipoDesligamento WHERE cdDesligamento < " & CInt(Val(Me.mskcd.Text)) & ")"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No earlier row exists. Focus goes back to the code field if it is still editable, or
            ' else to the description of the record already shown.
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            ' The shared glbSnapShot is cloned into snpWk and then closed, because TestaLido reads
            ' only snpWk.
            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            ' Disabling the code field locks the loaded key, so Grava and Exclui act on the row
            ' that was read.
            Me.mskcd.Enabled = False
            supVoltaCampo(txtDs)
            Me.cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdAnterior_MouseDown(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown
    End Sub

    ''' <summary>
    ''' Opens the generic lookup dialog for this table. The dialog is configured only through the
    ''' global variables set below, and the chosen code comes back in glbItemSelect.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick

        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The column lists pair up in order: two fields, two widths and two headings.
            ' glbRetorno names the column whose value is returned.
            glbTituloConsulta = "Tipo de Extinção"
            glbNomeTabela = "SELLEBEXTipoDesligamento"
            glbCampo = "[cdDesligamento][dsDesligamento]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdDesligamento"

            glbSQL = "SELECT * FROM SELLEBEXTipoDesligamento"
            glbSQL = glbSQL & " ORDER BY cdDesligamento"


            ' When glbPlataforma is 1, the lookup is told the database name and the connect string
            ' is cleared; on any other platform it gets the ODBC connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            ' A non-empty selection is placed in the code field and loaded through Leitura, the
            ' same path used when leaving the code field. Otherwise focus simply returns to the
            ' code field.
            If glbItemSelect <> "" Then
                Me.mskcd.Text = glbItemSelect
                Leitura()
            Else

                supVoltaCampo(mskcd)

            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Deletes the row whose code is in mskcd, inside a transaction, after the user confirms and
    ''' supVerificaAutorizacao allows it.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim confirmacao As String
        confirmacao = ""

        ' The confirmation text is set only when the code is positive; Val gives 0 for an empty or
        ' non-numeric field.
        If Val(Me.mskcd.Text) > 0 Then
            confirmacao = "M0002 - Confirma a exclusão?"
        End If


        If supFMsgBox(confirmacao, vbYesNo + vbQuestion, 0) = vbYes Then
            On Error GoTo ProcError
            ' Authorization is checked only after the user has confirmed.
            If supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            glbSQL = "DELETE FROM  SELLEBEXTipoDesligamento"
            glbSQL = glbSQL & " WHERE cdDesligamento = " & Val(Me.mskcd.Text)
            ' The DELETE is run through supCreateRecordset with the Delete type, which Grava also
            ' uses for its INSERT and UPDATE statements. On success the transaction is committed,
            ' the form is cleared, and the sub exits before the error block.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Delete, glbPlataforma) Then
                supRollback()

            Else
                supCommitTrans()
                supLimpaForm(Me)
                Exit Sub
            End If
ProcError:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' With Resume, case 1 runs the failing statement again; case 2 leaves the form
            ' unchanged; any other result clears the form.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume

                Case 2
                    Exit Sub

                Case Else
                    supLimpaForm(Me)

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Saves the form. Checks run in this order: save permission, a filled code, a filled
    ''' description, and then authorization; the first one that fails ends the sub.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskcd) Then

            Exit Sub
        End If
        If Not supCampoPreenchido(txtDs) Then

            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo LocalErr
        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' On platform 1 nothing is written. Control jumps to find_desmarca, which restores the
        ' pointer and then continues into the LocalErr block.
        If glbPlataforma = 1 Then

            GoTo find_desmarca

        End If
        ' The transaction begins before the existence check, so the check and the write that
        ' follows belong to the same transaction.
        supBeginTrans()
        glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDesligamento "
        glbSQL = glbSQL & " where   cdDesligamento = " & Val(Me.mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Whether a row with this code exists decides the statement. Example: if code 12 is not
        ' found, the result is INSERT (12, "text"); if it is found, only dsDesligamento of row 12
        ' is updated. In both cases supDuplicaAspas processes the description before it is wrapped
        ' in Chr(34) quotes.
        If snpWork.EOF Then
            glbSQL = "INSERT INTO SELLEBEXTipoDesligamento ("
            glbSQL = glbSQL & "cdDesligamento, "
            glbSQL = glbSQL & "dsDesligamento) VALUES ("
            glbSQL = glbSQL & Val(Me.mskcd.Text) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
        Else
            glbSQL = "UPDATE SELLEBEXTipoDesligamento SET "
            glbSQL = glbSQL & "dsDesligamento = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)
            glbSQL = glbSQL & "WHERE cdDesligamento = " & Val(Me.mskcd.Text)
        End If
        snpWork.Close()
        ' Commit or rollback depends only on whether this write succeeded. After either one the
        ' form is cleared.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Delete, glbPlataforma) Then
            supRollback()

        Else
            supCommitTrans()
        End If
        supLimpaForm(Me)
        Exit Sub
find_desmarca:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
LocalErr:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                supLimpaForm(Me)

        End Select

    End Sub
    ''' <summary>
    ''' Puts the form back into entry state and proposes a code. sequencia has to run after
    ''' Limpa_form, because Limpa_form empties mskcd and would erase the proposed code.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Call Limpa_form()
            Call sequencia()
            Call supVoltaCampo(mskcd)
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the lowest code. If the table is empty, only the button is enabled again
    ''' and the form stays as it was.
    ''' </summary>
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try
            If GetFocus() <> Me.cmdPrimeiro.hWnd Then Exit Sub
            Me.cmdPrimeiro.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDesligamento ORDER BY cdDesligamento"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiro.Enabled = True

                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            Me.mskcd.Enabled = False
            supVoltaCampo(txtDs)
            Me.cmdPrimeiro.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = False
            snpWk.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown
    End Sub
    ''' <summary>
    ''' Loads the row with the smallest code above the current one. Example: with codes 3, 5 and 9
    ''' and 5 on screen, row 9 is shown. An empty code field counts as 0, so the first positive code
    ''' is loaded.
    ''' </summary>
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try
            If GetFocus() <> Me.cmdProximo.hWnd Then Exit Sub
            Me.cmdProximo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDesligamento WHERE cdDesligamento > " _
                         & CInt(Val(Me.mskcd.Text)) & " ORDER BY cdDesligamento "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximo.Enabled = True
                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)

                End If
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            Me.mskcd.Enabled = False
            supVoltaCampo(txtDs)
            Me.cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdProximo_MouseDown(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown


    End Sub
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try
            If GetFocus() <> Me.cmdUltimo.hWnd Then Exit Sub
            Me.cmdUltimo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' Sorting in descending order and taking TOP 1 returns the row with the highest code.
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXTipoDesligamento ORDER BY cdDesligamento DESC"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimo.Enabled = True

                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            Me.mskcd.Enabled = False

            supVoltaCampo(txtDs)
            Me.cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cmdUltimo_MouseDown(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' Applies the standard properties and flags the first paint, then clears the form and proposes
    ''' the next code, the same sequence as the Limpa button.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load


        Try


            ajustaPropriedadesPadrao(Me)
            locPrimeiraVez = -1
            Call Limpa_form()
            Call sequencia()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        Try

            ' Because the flag is reset before supLimpaForm runs, later repaints do not clear the
            ' form again.
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me)
            End If
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Int16) Handles MyBase.Unload
        On Error GoTo LocalErr

        Exit Sub
LocalErr:
        Resume Next
    End Sub

    ''' <summary>
    ''' Reads the row for the code typed or picked into mskcd. The code field is disabled before the
    ''' query runs, so the code is locked whether or not the row exists.
    ''' </summary>
    Private Sub Leitura()
        'rotina para leitura no banco de dados
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskcd.Enabled = False
        ' The description is cleared first, so a code that is not found leaves an empty
        ' description for a new row.
        txtDs.Text = ""
        glbSQL = "SELECT * FROM SELLEBEXTipoDesligamento where cdDesligamento = " & Val(mskcd.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWk) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Code not found: the form stays ready for a new record, and Exclui is left as it was. It
        ' is enabled only after a row has actually been read.
        If snpWk.EOF = True Then
            locTopicoExiste = False
            snpWk.Close()
            Exit Sub
        End If
        TestaLido()

        snpWk.Close()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        supVoltaCampo(txtDs)

        VB6Methods.DoEvents6()


    End Sub

    ''' <summary>
    ''' Entry state: both fields are empty, the code is editable, and Grava and Exclui stay disabled
    ''' until a row is loaded.
    ''' </summary>
    Private Sub Limpa_form()
        Try


            mskcd.Text = ""
            txtDs.Text = ""
            mskcd.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskcd_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16) Handles mskcd.KeyDown
        Try
            Select Case KeyCode
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' If the field fails supValidaCampo, nothing happens. If it is empty, focus is kept on it. Any
    ''' other value is looked up through Leitura.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave

        Try

            If supValidaCampo(Me.mskcd) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(Me.mskcd) = False Then
                supVoltaCampo(Me.mskcd)


            Else
                locTopicoExiste = False
                Leitura()

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Proposes the next code as the highest existing code plus one.
    ''' </summary>
    Private Sub sequencia()
        'testa toque ou 1 e retorna no text



        glbSQL = "SELECT MAX(cdDesligamento) as Ultimo FROM SELLEBEXTipoDesligamento "


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        ' MAX returns Null on an empty table, so the proposal is then 1. Example: if the highest
        ' code is 9, "10" is shown.
        If IsNull(glbSnapShot("Ultimo").Value) = False Then
            Me.mskcd.Text = glbSnapShot("Ultimo").Value + 1

        Else
            Me.mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub
    ''' <summary>
    ''' Copies the current row of snpWk into the form. The callers open or clone snpWk first and
    ''' close it afterwards.
    ''' </summary>
    Private Sub TestaLido()
        'MOVE DADOS DO TABELA PARA O FORM

        Me.mskcd.Text = snpWk("cdDesligamento").Value

        ' A description that is Null or only spaces is shown as empty text.
        If IsNullOrSpace(snpWk("DsDesligamento").Value) Then
            Me.txtDs.Text = ""
        Else
            Me.txtDs.Text = snpWk("DsDesligamento").Value
        End If
        locTopicoExiste = True
    End Sub


    Private Sub txtDs_Leave() Handles txtDs.Leave
        Try
            supValidaCampo(Me.txtDs)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The constructor runs InitializeComponents. That routine sets ObjectIsInitializing around the
    ''' designer initialization and groups the two topic labels into the lbldsTopico control array.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
