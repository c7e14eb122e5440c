' Controller for a maintenance screen over the GrupoConstanteCalculo table, which pairs a numeric
' code with a description. The screen looks up records through a lookup dialog and moves between
' them with first, previous, next and last buttons. It saves a record as an insert or an update,
' refuses to delete a group still used by ConstanteCalculo, and prints a report of every group.
' Most handlers build SQL in the shared glbSQL, open it with supCreateRecordset and then read
' glbSnapShot or a recordset passed in. Leitura is the common step that loads the description for
' the code in the mask and locks the code field. Form_Load sets locLimite before sequencia
' suggests the next free code.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrGrupoConstanteCalculo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Recordset used by Leitura and Grava for the single-row lookup by code; Form_Unload closes it
    ''' if it is still set.
    ''' </summary>
    Private snpGrupoConstCalculo As DAORecordset
    ''' <summary>
    ''' Upper bound, not inclusive, on the codes sequencia considers when it suggests the next code;
    ''' Form_Load sets it to 9999 or 999.
    ''' </summary>
    Private locLimite As Short

    Public WithEvents mskcdGrupoConstCalculo As SUControls.ISUMask
    Public WithEvents txtdsGrupoConstCalculo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdGrupoConstCalculoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroGrupoConstCalculo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoGrupoConstCalculo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoGrupoConstCalculo As SUControls.ISUCommandButton

    ''' <summary>
    ''' Fills the shared glb* lookup settings, opens the lookup dialog and loads the chosen record.
    ''' An empty glbItemSelect means nothing was picked, so focus returns to the code field and
    ''' nothing is read.
    ''' </summary>
    Public Sub mskcdGrupoConstCalculo_ButtonClick()
        Try
            ' 11 is the hourglass pointer value; every exit path below sets it back to 0.
            VB6Methods.Screen6.MousePointer = 11

            glbTituloConsulta = "Grupo da Constante de Cálculo"
            glbNomeTabela = "GrupoConstanteCalculo"
            glbCampo = "[cdGrupoConstante][dsGrupoConstante]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrupoConstante"
            glbSQL = "SELECT * FROM GrupoConstanteCalculo ORDER BY dsGrupoConstante"
            glbTamanhoColunas = "10 50"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdGrupoConstCalculo.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdGrupoConstCalculo)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' glbItemSelect was just copied into the mask, so this test only catches a selection
            ' the mask itself rejects.
            If mskcdGrupoConstCalculo.Text = "" Then
                Call supVoltaCampo(mskcdGrupoConstCalculo)
            Else
                Call Leitura()
                Call supVoltaCampo(txtdsGrupoConstCalculo)
            End If
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded group after four gates in this order: a description must be present, no
    ''' ConstanteCalculo row may reference the code, the user must confirm, and the menu must grant
    ''' "Exclui". The DELETE and its log entry run inside one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro

        ' An empty description means no record has been loaded through Leitura, so there is
        ' nothing to delete.
        If Trim(txtdsGrupoConstCalculo.Text) = "" Then
            Call supVoltaCampo(txtdsGrupoConstCalculo)
            Exit Sub
        End If

        ' procuraConstante returns -1 when at least one constant still belongs to this group. The
        ' code field is re-enabled so the user can pick another group.
        If procuraConstante(mskcdGrupoConstCalculo.Text) = -1 Then
            Call supSMsgBox("Existe constante de cálculo com este grupo.", MB_EXCLAMATION)
            mskcdGrupoConstCalculo.Enabled = True
            Call supVoltaCampo(mskcdGrupoConstCalculo)
            Exit Sub
        End If

        If supConfirmaExclusao Then
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Call supBeginTrans()

            ' Val turns the mask text into a number, so non-numeric text becomes 0 and no quoting
            ' is needed.
            glbSQL = "DELETE FROM GrupoConstanteCalculo WHERE cdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo TrataErro

            Call supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC GRUPOCONSTANTECALCULO - cdGrupoConstante:" + mskcdGrupoConstCalculo.Text)
            Call supCommitTrans()
            Call supLimpaForm(Me.Form)
        Else
            Call supVoltaCampo(txtdsGrupoConstCalculo)
            Exit Sub

        End If
        Exit Sub

' supVerificaErro chooses the recovery. Result 1 retries the failing statement through Resume, and
' result 2 clears the form and restores the pointer. Any other result leaves the form as it is.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Saves the form, choosing INSERT or UPDATE by whether a row with this code already exists. A
    ''' description is required. The existence check runs before the authorization check, and the
    ''' write runs in a transaction that ends with a form reset.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        If Trim(txtdsGrupoConstCalculo.Text) = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
            Call supVoltaCampo(txtdsGrupoConstCalculo)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT * FROM GrupoConstanteCalculo WHERE cdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpGrupoConstCalculo) Then GoTo TrataErro

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()

        ' No row for this code yet means a new group. For example, code 6 with no matching row is
        ' inserted as (6, "text").
        If snpGrupoConstCalculo.EOF Then
            glbSQL = "INSERT INTO GrupoConstanteCalculo ("
            glbSQL = glbSQL & "cdGrupoConstante, "
            glbSQL = glbSQL & "dsGrupoConstante)"

            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskcdGrupoConstCalculo.Text)
            ' The description is wrapped in double quotes, and supDuplicaAspas doubles any quote
            ' inside it so the literal stays intact.
            glbSQL = glbSQL & ", " + """" + supDuplicaAspas(Me.txtdsGrupoConstCalculo.Text) + """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo TrataErro

            ' The log call's result is tested, but both outcomes continue the same way.
            If Not supLogAtualizacao(Me.sbbButtonBar.Menu, "INC GRUPOCONSTANTECALCULO - cdGrupoConstante:" + mskcdGrupoConstCalculo.Text) Then
            End If
        Else
            glbSQL = "UPDATE GrupoConstanteCalculo SET "
            ' The code is rewritten with its own value, so in practice only the description
            ' changes.
            glbSQL = glbSQL & "cdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
            glbSQL = glbSQL & ", dsGrupoConstante = " + """" + supDuplicaAspas(Me.txtdsGrupoConstCalculo.Text) + """"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo TrataErro
            Call supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT GRUPOCONSTANTECALCULO - cdGrupoConstante:" + mskcdGrupoConstCalculo.Text)
        End If

        Call supCommitTrans()
        Call supLimpaForm(Me.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Moves to the nearest code below the current one. The query lists lower codes in descending
    ''' order, so its first row is the target. For example, with codes 1, 3 and 7 and current code
    ''' 5, the rows are 3 and 1. MovePrevious then leaves the first row, BOF is hit and MoveFirst
    ''' returns to 3.
    ''' </summary>
    Public Sub cmdGrupoConstCalculoAnterior_Click()
        Try
            VB6Methods.Screen6.MousePointer = 11

            glbSQL = "SELECT * FROM GrupoConstanteCalculo WHERE cdGrupoConstante < " & Val(mskcdGrupoConstCalculo.Text) & " ORDER BY cdGrupoConstante DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

            ' No lower code exists, so the current record stays on screen.
            If glbSnapShot.EOF Then
                Call supVoltaCampo(txtdsGrupoConstCalculo)
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty mask gives Val 0, which usually matches no row above. If a row does match,
            ' MoveLast picks the smallest code.
            If mskcdGrupoConstCalculo.Text = "" Then
                glbSnapShot.MoveLast(0)
            Else
                glbSnapShot.MovePrevious()
            End If

            If glbSnapShot.BOF Then glbSnapShot.MoveFirst()
            mskcdGrupoConstCalculo.Text = glbSnapShot("cdGrupoConstante").Value

            glbSnapShot.Close()
            Call Leitura()

            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoConstCalculo.Enabled = False
            Call supVoltaCampo(txtdsGrupoConstCalculo)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints every group in code order. The stop flag glbRelatorioCancelado is checked before each
    ''' line, and focus then goes back to whichever field is editable.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' Local recordset that hides the field of the same name, so printing leaves the field
        ' untouched.
        Dim snpGrupoConstCalculo As DAORecordset

        Try
            glbSQL = "SELECT * FROM GrupoConstanteCalculo ORDER BY cdGrupoConstante"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpGrupoConstCalculo) Then Exit Sub

            If snpGrupoConstCalculo.EOF Then
                Call supSMsgBox("Tabela Vazia.", MB_EXCLAMATION)
                snpGrupoConstCalculo.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If mskcdGrupoConstCalculo.Enabled Then
                    Call supVoltaCampo(mskcdGrupoConstCalculo)
                Else
                    Call supVoltaCampo(txtdsGrupoConstCalculo)
                End If
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = 11

            ' The header parameters carry the company name and the reference date as mm/yyyy, each
            ' wrapped in <@ @> markers. Lines are printed only when supInicializaRelatorio
            ' succeeds.
            If supInicializaRelatorio(224, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                Do While Not snpGrupoConstCalculo.EOF
                    If glbRelatorioCancelado Then Exit Do

                    glbColunas(1).dsTexto = snpGrupoConstCalculo("cdGrupoConstante").Value
                    ' A single space keeps the middle column empty, spacing the code from the
                    ' description.
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = snpGrupoConstCalculo("dsGrupoConstante").Value
                    supMontaImprimeLinhaDetalhe()
                    snpGrupoConstCalculo.MoveNext()
                Loop

                Call supFinalizaRelatorio(Nothing)
            End If
            snpGrupoConstCalculo.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If mskcdGrupoConstCalculo.Enabled Then
                Call supVoltaCampo(mskcdGrupoConstCalculo)
            Else
                Call supVoltaCampo(txtdsGrupoConstCalculo)
            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to "new record" mode. Grava and Exclui are disabled, the fields are
    ''' cleared, the next code is suggested and focus goes to the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_form
            Call sequencia()
            Call supVoltaCampo(Me.mskcdGrupoConstCalculo)

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdPrimeiroGrupoConstCalculo_Click()
        Try
            VB6Methods.Screen6.MousePointer = 11

            ' TOP 1 with ascending order gives only the smallest code. EOF here can only mean the
            ' table is empty.
            glbSQL = "SELECT TOP 1 * FROM GrupoConstanteCalculo ORDER BY cdGrupoConstante"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                Call supSMsgBox("Tabela Vazia.", MB_EXCLAMATION)
                Call supVoltaCampo(mskcdGrupoConstCalculo)
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            mskcdGrupoConstCalculo.Text = glbSnapShot("cdGrupoConstante").Value
            glbSnapShot.Close()
            Call Leitura()

            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoConstCalculo.Enabled = False
            Call supVoltaCampo(txtdsGrupoConstCalculo)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the next code above the current one. The query includes the current code (&gt;=),
    ''' and MoveNext steps past that first row. For example, with codes 1, 3 and 7, current 3 gives
    ''' rows 3 and 7 and lands on 7. Current 7 gives only row 7, MoveNext reaches EOF and MoveLast
    ''' stays on 7.
    ''' </summary>
    Public Sub cmdProximoGrupoConstCalculo_Click()
        Try
            VB6Methods.Screen6.MousePointer = 11

            glbSQL = "SELECT * FROM GrupoConstanteCalculo WHERE cdGrupoConstante >= " & Val(mskcdGrupoConstCalculo.Text) & " ORDER BY cdGrupoConstante"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                Call supVoltaCampo(mskcdGrupoConstCalculo)
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty mask gives Val 0, so all codes of 0 or more are listed and the smallest is
            ' taken.
            If mskcdGrupoConstCalculo.Text = "" Then
                glbSnapShot.MoveFirst()
            Else
                glbSnapShot.MoveNext()
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)
            End If

            mskcdGrupoConstCalculo.Text = glbSnapShot("cdGrupoConstante").Value

            glbSnapShot.Close()
            Call Leitura()

            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoConstCalculo.Enabled = False
            Call supVoltaCampo(txtdsGrupoConstCalculo)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdUltimoGrupoConstCalculo_Click()
        Try
            VB6Methods.Screen6.MousePointer = 11

            ' Same as the first-record button but in descending order, so the single row is the
            ' largest code.
            glbSQL = "SELECT TOP 1 * FROM GrupoConstanteCalculo ORDER BY cdGrupoConstante DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                Call supSMsgBox("Tabela Vazia.", MB_EXCLAMATION)
                Call supVoltaCampo(mskcdGrupoConstCalculo)
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            mskcdGrupoConstCalculo.Text = glbSnapShot("cdGrupoConstante").Value

            glbSnapShot.Close()
            Call Leitura()

            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoConstCalculo.Enabled = False
            Call supVoltaCampo(txtdsGrupoConstCalculo)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' locLimite is set before Limpa_form and sequencia because sequencia filters on it.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = 11

            ' The limit follows the main window caption: when the caption contains this text,
            ' codes up to 9998 count, otherwise up to 998.
            If InStr(mdiPrincipal.Caption, "Verbas-Fórmulas-Incidências") > 0 Then
                locLimite = 9999
            Else
                locLimite = 999
            End If

            Call Limpa_form()
            Call sequencia()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            If IsNothing(snpGrupoConstCalculo) = False Then snpGrupoConstCalculo.Close()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the code in the mask. When a row is found, the description is filled and
    ''' Exclui is enabled according to permission. Grava is enabled by permission whether the row
    ''' exists or not, so a missing row is saved later as a new record. The code field is always
    ''' locked afterwards.
    ''' </summary>
    Private Sub Leitura()
        VB6Methods.Screen6.MousePointer = 11

        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        glbSQL = "SELECT * FROM GrupoConstanteCalculo WHERE cdGrupoConstante = " & Val(mskcdGrupoConstCalculo.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpGrupoConstCalculo) Then Exit Sub
        ' For a code with no row, the description field is left as it was.
        If Not snpGrupoConstCalculo.EOF Then
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            txtdsGrupoConstCalculo.Text = snpGrupoConstCalculo("dsGrupoConstante").Value
        End If
        snpGrupoConstCalculo.Close()

        mskcdGrupoConstCalculo.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Resets the controls without touching the database. The code field is re-enabled so a new
    ''' code can be typed.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdGrupoConstCalculo.Clear()
            txtdsGrupoConstCalculo.Clear()

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdGrupoConstCalculo.Enabled = True

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code field loads that record, unless focus moved to one of the four navigation
    ''' buttons. Those buttons read the mask themselves, and an early Leitura would lock the field
    ''' first.
    ''' </summary>
    Public Sub mskcdGrupoConstCalculo_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoGrupoConstCalculo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdGrupoConstCalculoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroGrupoConstCalculo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoGrupoConstCalculo Then Exit Sub
            If Not supValidaCampo(mskcdGrupoConstCalculo) Then Exit Sub

            If mskcdGrupoConstCalculo.Text = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
                Call supVoltaCampo(mskcdGrupoConstCalculo)
                Exit Sub
            End If

            Call Leitura()

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 if any ConstanteCalculo row references the group and 0 otherwise. It also returns
    ''' 0 when the query cannot be opened.
    ''' </summary>
    Private Function procuraConstante(ByVal PGrupoConstante) As Short
        procuraConstante = 0
        glbSQL = "SELECT CdConstante FROM ConstanteCalculo WHERE CdGrupoConstante = " & Val(PGrupoConstante)
        Dim snpLocalConstante As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpLocalConstante) Then Exit Function
        If Not snpLocalConstante.EOF Then procuraConstante = -1
        snpLocalConstante.Close()
    End Function


    ''' <summary>
    ''' Suggests the code after the highest existing code below locLimite, or 1 for an empty range.
    ''' For example, with limit 999 and codes 1, 2, 5 and 999, the rows are 1, 2 and 5, MoveLast
    ''' reaches 5 and the mask gets 6.
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT * FROM GrupoConstanteCalculo"
        glbSQL = glbSQL & " WHERE cdGrupoConstante < " & locLimite
        glbSQL = glbSQL & " ORDER BY cdGrupoConstante"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            glbSnapShot.MoveLast(0)
            ' The field value is numeric, so + 1 adds to it before the result is shown as text.
            mskcdGrupoConstCalculo.Text = glbSnapShot("cdGrupoConstante").Value + 1
        Else
            mskcdGrupoConstCalculo.Text = "1"
        End If
        glbSnapShot.Close()

    End Sub


    ''' <summary>
    ''' After the description passes validation, supCampoPreenchido is told the field is filled.
    ''' </summary>
    Public Sub txtdsGrupoConstCalculo_Leave()
        Try
            If Not supValidaCampo(txtdsGrupoConstCalculo) Then Exit Sub
            Call supCampoPreenchido(txtdsGrupoConstCalculo)

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form is passed to the SUControlador base, which Me.Form refers to throughout.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
