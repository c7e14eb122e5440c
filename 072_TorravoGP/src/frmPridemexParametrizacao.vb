' Keeps a one-row settings table, PRIDEMEXInstalacao, that stores the entity code chosen in
' mskcdAgente. Form_Load calls Leitura to show the stored code and its description, and the first
' Form_Paint then runs supLimpaForm once. The lookup button fills shared glb query variables
' before calling the generic consultation, and reads the user's choice back from glbItemSelect.
' Saving replaces the whole table inside one transaction. SQL text and results pass between
' helpers through globals such as glbSQL and glbSnapShot.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmPridemexParametrizacao
Inherits frmBase

    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint, so supLimpaForm runs only on that
    ''' first paint.
    ''' </summary>
    Dim LocPrimeiraVez As Short
    Dim x As Short


    Private Sub mskcdAgente_ButtonClick() Handles mskcdAgente.ButtonClick

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The lookup is set up only through these shared globals, since supConsultaTabela gets
            ' no table arguments here.
            glbTituloConsulta = "Ente"
            glbNomeTabela = "PRIDEMEXEnte"
            glbCampo = "[cdEnte]" & "[dsEnte]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdEnte"
            glbSQL = "Select * from PRIDEMEXEnte "

            ' Platform 1 uses the named database; any other platform uses the ODBC connect string.
            ' The unused source is blanked so the lookup gets only one.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked: focus returns to the field, the
            ' cursor is reset and the field keeps its old text.
            If glbItemSelect <> "" Then
                mskcdAgente.Text = glbItemSelect
                lblDsNivel.Caption = BuscaDescricao("PRIDEMEXEnte", mskcdAgente.Text, "cdEnte", "dsEnte", "")
                Call supVoltaCampo(mskcdAgente)
            Else
                Call supVoltaCampo(mskcdAgente)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdAgente.Text = "" Then
                Call supVoltaCampo(mskcdAgente)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskcdAgente) Then Exit Sub
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo ErrorHandler
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The delete and the insert share one transaction, so if either fails, the rollback leaves
        ' the previous row in place.
        supBeginTrans()

        ' Removing every row before the insert keeps the table at exactly one row.
        glbSQL = "DELETE FROM  PRIDEMEXInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            supRollback()
        Else

            glbSQL = "INSERT INTO PRIDEMEXInstalacao ("
            glbSQL = glbSQL & "cdEntePublico, Campo1"
            glbSQL = glbSQL & ") VALUES ("
            ' Val reads the leading digits and CLng makes them a whole number. For example, "12a"
            ' gives 12 and "abc" gives 0, so only a number goes into the SQL.
            glbSQL = glbSQL & CStr(CLng(Val(mskcdAgente.Text)))
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
            Else
                supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOTCEPRSIM")
                supCommitTrans()
            End If
        End If
        sbbButtonBar.ButtonEnabled("Grava") = False

        Call supFechaForm()
        Exit Sub

ErrorHandler:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Result 1 retries the failing statement with Resume, result 2 clears the form, and any
        ' other result just leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)

        End Select


    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call supVoltaCampo(mskcdAgente)
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Leitura runs before the first paint, so the supLimpaForm in Form_Paint comes after the
    ''' stored value is loaded.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me)
            LocPrimeiraVez = True
            DoEvents6()
            Call Leitura()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_Paint()
        Try
            If LocPrimeiraVez = True Then
                LocPrimeiraVez = False
                Call supLimpaForm(Me)
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo TrataErro
        Exit Sub

TrataErro:
        Resume Next
    End Sub

    ''' <summary>
    ''' Only the first row is read. With no row, the field and label keep their current contents,
    ''' and the recordset comes back through RS.
    ''' </summary>
    Private Sub Leitura()

        Dim RS As DAORecordset


        glbSQL = "SELECT * FROM PRIDEMEXInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, RS) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not RS.EOF Then
            mskcdAgente.Text = RS("cdEntePublico").Value
            lblDsNivel.Caption = BuscaDescricao("PRIDEMEXEnte", mskcdAgente.Text, "cdEnte", "dsEnte", "")
        End If

        RS.Close()

    End Sub

    ''' <summary>
    ''' Returns the type's description, or "" when there is no match or the query fails. No
    ''' recordset is passed, so the result is read from glbSnapShot. The code is joined into the SQL
    ''' as is, so it must be numeric text.
    ''' </summary>
    Private Function LeituraTipoDocumentoLegal(ByVal PcdDocumentoLegal) As String

        LeituraTipoDocumentoLegal = ""

        glbSQL = "SELECT * FROM TipoDocumentoLegal WHERE cdTipoDocumentoLegal = " & PcdDocumentoLegal

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            LeituraTipoDocumentoLegal = glbSnapShot("DsTipoDocumentoLegal").Value
        End If

        glbSnapShot.Close()

    End Function


    ''' <summary>
    ''' Validation runs each time focus leaves the code field, including after the lookup.
    ''' </summary>
    Private Sub mskcdAgente_Leave() Handles mskcdAgente.Leave
        Try
            Call supValidaCampo(mskcdAgente)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000})
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub


End Class
