' Loads the current company's full and abbreviated names from the Empresa table into two masked
' fields, then writes edited values back on save. Form_Load reads the row whose cdEmpresa equals
' glbCdEmpresa through a snapshot recordset. sbbButtonBar_Grava checks that both fields are
' filled, then updates Empresa and RolEmpresas inside one transaction, committing only when both
' updates succeed. Both routines build their SQL in the shared glbSQL and use the same error
' handler.
Imports SULibrary.modSULib
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports VBLibrary
Imports VBLibrary.clrConversao
Imports SULibrary
Imports SUControls
Imports GP.Comum

Public Class clrAlteraEmpresa
    Inherits SUControlador

    Dim locUsuario As String = ""
    Dim locSenha As String = ""

    ''' <summary>
    ''' Snapshot recordset used only by Form_Load, closed right after the two fields are read.
    ''' </summary>
    Dim snpTabela As DAORecordset

    Public WithEvents txtnmEmpresa As SUControls.ISUMask
    Public WithEvents txtnaEmpresa As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub cmdCorrige_Click()

    End Sub

    Private Sub cmdFim_Click()
        Try
            Call supFechaForm(Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Trata_Erro

        glbSQL = "select NmEmpresa, NaEmpresa from Empresa"
        glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpTabela) Then
            Exit Sub
        End If

        ' When no row matches glbCdEmpresa, both fields keep whatever text they already held.
        If Not snpTabela.EOF Then
            txtnmEmpresa.Text = snpTabela("nmEmpresa").Value
            txtnaEmpresa.Text = snpTabela("NaEmpresa").Value
        End If
        Call snpTabela.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call ajustaPropriedadesPadrao(Form)

        Exit Sub

Trata_Erro:

        Select Case Err.Number
        ' Error 3112 resumes at the statement that raised it, running it again; any other error
        ' restores the cursor and shows the message.
        Case 3112
            Resume
        End Select

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        MsgBox6("Ocorreu o erro " & Err.Number & " - " & ErrorToString() & vbCr & _
                "Durante a correção do banco. Correção cancelada", vbExclamation)

        Exit Sub

        Resume
    End Sub

    Public Sub sbbButtonBar_Grava()
        ' Both names must be nonblank after trimming; otherwise focus returns to the empty field
        ' and nothing is written.
        If Trim(txtnmEmpresa.Text) = "" Then
            MsgBox6("Informe o nome da Empresa!", vbExclamation)
            Call supVoltaCampo(txtnmEmpresa)
            Exit Sub
        End If

        If Trim(txtnaEmpresa.Text) = "" Then
            MsgBox6("Informe o nome Abreviado da Empresa!", vbExclamation)
            Call supVoltaCampo(txtnaEmpresa)
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        supBeginTrans()

        glbSQL = "UPDATE Empresa SET "
        glbSQL = glbSQL & "NmEmpresa = """ & supDuplicaAspas(txtnmEmpresa.Text) & """"
        glbSQL = glbSQL & ", NaEmpresa = """ & supDuplicaAspas(txtnaEmpresa.Text) & """"
        glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa

        ' With the dynaset type and no recordset argument, this call runs the UPDATE; on failure
        ' the transaction is rolled back so neither table changes.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            'Erro já tratado
            supRollback()
            Exit Sub
        End If

        ' Writes the same two names to RolEmpresas for the same cdEmpresa, so the two tables hold
        ' matching names.
        glbSQL = "UPDATE RolEmpresas SET "
        glbSQL = glbSQL & "NmEmpresa = """ & supDuplicaAspas(txtnmEmpresa.Text) & """"
        glbSQL = glbSQL & ", NaEmpresa = """ & supDuplicaAspas(txtnaEmpresa.Text) & """"
        glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            'Erro já tratado
            supRollback()
            Exit Sub
        End If

        ' Reached only after both updates succeed, so the two tables are committed together.
        supCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        MsgBox6("Alteração efetuada com sucesso!", vbExclamation)

        ' Disabling Grava before the form closes stops a second save of the same values.
        sbbButtonBar.Buttons("Grava").Enabled = False

        Call supFechaForm()

        On Error Resume Next

        Exit Sub

Trata_Erro:

        Select Case Err.Number
        Case 3112
            Resume
        End Select

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        MsgBox6("Ocorreu o erro " & Err.Number & " - " & ErrorToString() & vbCr & _
                "Durante a correção do banco. Correção cancelada", vbExclamation)

        Exit Sub

        Resume
    End Sub
End Class
