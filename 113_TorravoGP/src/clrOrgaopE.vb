' Maintains the rows of table OrgaoTCEPE, keyed by cdOrgao, through a single form. Form_Load marks
' the form for clearing, and the first Form_Paint clears it. Typing a code, or picking one in the
' lookup, calls LeituraTCE. That method fills the fields from the matching row and sets
' glfInIncluir, which later decides whether Grava inserts or updates. Grava and Exclui each run
' their SQL, an audit log entry and the commit in one transaction, then clear the form. The lookup
' talks to supConsultaTabela only through the shared glb* globals.
Imports SUControls
Imports SULibrary
Imports VBLibrary.VB6ConversionsMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSUSQL

Public Class clrOrgaoPE
    Inherits SUControlador
    ''' <summary>
    ''' Set by LeituraTCE, which resets it to False on every call. It becomes True only when no row
    ''' matches the current code, so Grava sends an INSERT. Otherwise Grava sends an UPDATE.
    ''' </summary>
    Private glfInIncluir As Boolean

    ''' <summary>
    ''' Forced to "PE" and disabled in Form_Load and sbbButtonBar_Limpa; its text is written as
    ''' sqUfOrgaoClasse.
    ''' </summary>
    Public WithEvents mskUF As SUControls.ISUMask
    Public WithEvents mskUG As SUControls.ISUMask
    Public WithEvents OcxVersaoTCE As SUControls.ISUMask
    Public WithEvents txtNrOrgao As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtNmOrgao As SUControls.ISUMask

#Region "Metodos Events"

#Region "Métodos de Eventos Default"

    ''' <summary>
    ''' Makes clearing happen once. The tag is reset before supLimpaForm runs, so later paints skip
    ''' this branch.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If Form.Tag = "#LIMPA#" Then
                Form.Tag = ""
                supLimpaForm(Form)
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Métodos de Criação e Manutenção"

    Public Sub mskUF_Leave()
        Try
            supValidaCampo(mskUF)
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both checks only return early; their results have no further effect here beyond the calls
    ''' themselves.
    ''' </summary>
    Public Sub mskUG_Leave()
        Try
            If Not supValidaCampo(mskUG) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskUG) Then
                Exit Sub
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub ocxVersaoTCE_Leave()
        Try
            If Not supValidaCampo(OcxVersaoTCE) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(OcxVersaoTCE) Then
                Exit Sub
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared glb* globals that supConsultaTabela reads: it lists cdOrgao and NmOrgao
    ''' from OrgaoTCEPE and returns the chosen cdOrgao in glbItemSelect.
    ''' </summary>
    Public Sub txtNrOrgao_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Orgão"
            glbNomeTabela = "OrgaoTCEPE"
            glbCampo = "@[cdOrgao][NmOrgao]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdOrgao"
            glbSQL = ""
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                txtNrOrgao.Text = glbItemSelect
                ' Resets glbItemSelect so a later lookup does not reuse this choice.
                glbItemSelect = Null6
                ' Loading the row switches the form to insert or update mode and, when the row is
                ' found, locks the code field.
                LeituraTCE()
                SendKeys("{TAB}", False)
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Needs a filled name and the user's confirmation; declining the confirmation clears the form.
    ''' If the DELETE reports failure, the transaction is rolled back and the form keeps its
    ''' contents.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supCampoPreenchido(txtNmOrgao) Then
                Exit Sub
            End If
            If Not supConfirmaExclusao() Then
                supLimpaForm(Form)
                Exit Sub
            End If
            ' On refusal, the mouse pointer is reset to the default before returning.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Try
                supBeginTrans()
                If Not supCreateRecordset("DELETE FROM OrgaoTCEPE
                        WHERE cdOrgao = """ & supDuplicaAspas(txtNrOrgao.Text) & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_PARA_FRENTE_SOMENTE, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "EXC OrgaoTCEPE-cdOrgao:" & txtNrOrgao.Text)
                supCommitTrans()
            Catch Ex As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try
            ' An empty code becomes one space before the required-field check. If the checks pass,
            ' that space is the value sent as cdOrgao.
            If txtNrOrgao.Text = "" Then txtNrOrgao.Text = " "
            If Not supCampoPreenchido(txtNrOrgao) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtNmOrgao) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskUG) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(OcxVersaoTCE) Then
                Exit Sub
            End If
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Try
                supBeginTrans()

                Dim sql As String
                ' Example: if LeituraTCE found no row for code "12", an INSERT of all five fields
                ' runs. Otherwise an UPDATE of four fields runs WHERE cdOrgao = "12". Every value
                ' is passed through supDuplicaAspas because it sits between double quotes.
                If glfInIncluir Then
                    sql = String.Format("INSERT INTO OrgaoTCEPE (cdOrgao, NmOrgao, sqUfOrgaoClasse, cdUnidadeGestora, DS_VERSAO_TCE)
                            VALUES (
                                ""{0}"", 
                                ""{1}"",
                                ""{2}"",
                                ""{3}"",
                                ""{4}"")", supDuplicaAspas(txtNrOrgao.Text),
                                       supDuplicaAspas(txtNmOrgao.Text),
                                       supDuplicaAspas(mskUF.Text),
                                       supDuplicaAspas(mskUG.Text),
                                       supDuplicaAspas(OcxVersaoTCE.Text))
                Else
                    sql = String.Format("UPDATE OrgaoTCEPE
                            SET NmOrgao = ""{0}"",
                                sqUfOrgaoClasse = ""{1}"",
                                cdUnidadeGestora = ""{2}"",
                                DS_VERSAO_TCE = ""{3}""
                            WHERE cdOrgao = ""{4}""", supDuplicaAspas(txtNmOrgao.Text),
                                                           supDuplicaAspas(mskUF.Text),
                                                           supDuplicaAspas(mskUG.Text),
                                                           supDuplicaAspas(OcxVersaoTCE.Text),
                                                           supDuplicaAspas(txtNrOrgao.Text))
                End If
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_PARA_FRENTE_SOMENTE, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                ' Writes a log entry such as "INC OrgaoTCEPE-cdOrgao:12" for an insert, or "ALT
                ' OrgaoTCEPE-cdOrgao:12" for an update.
                supLogAtualizacao(sbbButtonBar.Menu, If(Not glfInIncluir, "ALT", "INC") & " OrgaoTCEPE-cdOrgao:" & txtNrOrgao.Text)
                supCommitTrans()
            Catch Ex As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Inicialização dos Campos"

    ''' <summary>
    ''' Resets the fields, then loads the first row the unfiltered SELECT returns. With an empty
    ''' table the code stays empty, so LeituraTCE finds no row and enables insert mode. Focus then
    ''' goes to the code field when it is still enabled, which means no row was found; otherwise it
    ''' goes to the name.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Dim prRecordSet As VBLibrary.DAORecordset

        Try
            Inicializacao_de_Campos()
            If Not supCreateRecordset("SELECT * FROM OrgaoTCEPE", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_PARA_FRENTE, glbPlataforma, prRecordSet) Then
                Exit Sub
            End If
            If Not prRecordSet.EOF Then
                txtNrOrgao.Text = prRecordSet("cdOrgao").Value
            End If

            LeituraTCE()

            mskUF.Enabled = False
            mskUF.Text = "PE"

            If txtNrOrgao.Enabled Then
                supVoltaCampo(txtNrOrgao)
            Else
                supVoltaCampo(txtNmOrgao)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Closes the recordset on every path, including the early exit when the query fails.
            If prRecordSet IsNot Nothing Then
                prRecordSet.Close()
            End If
        End Try
    End Sub

#End Region

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' Turns off Grava and Exclui; LeituraTCE turns them back on according to the user's
    ''' permissions. mskUF is not cleared here.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        txtNrOrgao.Clear()
        txtNmOrgao.Clear()
        mskUG.Clear()
        OcxVersaoTCE.Clear()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        txtNrOrgao.Enabled = True
    End Sub

    ''' <summary>
    ''' Grava's state is set from supPermiteGravacao before the query, whether or not a row exists.
    ''' Exclui is enabled only when a row is found. When no row is found, the other fields keep
    ''' their current text. There is no Catch here, so errors reach the caller's handler after
    ''' Finally closes the recordset.
    ''' </summary>
    Private Sub LeituraTCE()
        Dim prRecordSet As VBLibrary.DAORecordset

        Try
            glfInIncluir = False
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            If Not supCreateRecordset("SELECT *
                    FROM OrgaoTCEPE
                    WHERE cdOrgao = """ & supDuplicaAspas(txtNrOrgao.Text) & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_PARA_FRENTE, glbPlataforma, prRecordSet) Then
                Exit Sub
            End If
            With prRecordSet
                ' No matching row means a new record: insert mode is set and the code stays
                ' editable.
                If .EOF Then
                    glfInIncluir = True
                    txtNrOrgao.Enabled = True
                    Exit Sub
                End If
                txtNmOrgao.Text = .Item("NmOrgao").Value
                mskUF.Text = .Item("sqUfOrgaoClasse").Value
                mskUG.Text = .Item("cdUnidadeGestora").Value
                OcxVersaoTCE.Text = .Item("ds_versao_tce").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                ' Locks the key so an update cannot change cdOrgao.
                txtNrOrgao.Enabled = False
            End With
            Exit Sub
        Finally
            If prRecordSet IsNot Nothing Then
                prRecordSet.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the name of the first Empresa row as the name default. A nonzero RecordCount
    ''' converts to True; zero clears the field.
    ''' </summary>
    Private Sub LeNomeEmpresa()
        Dim prRecordSet As VBLibrary.DAORecordset

        Try
            If Not supCreateRecordset("SELECT NmEmpresa " & _
                    "FROM Empresa ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_PARA_FRENTE, glbPlataforma, prRecordSet) Then
                Exit Sub
            End If
            If prRecordSet.RecordCount Then
                txtNmOrgao.Text = prRecordSet("nmEmpresa").Value
            Else
                txtNmOrgao.Clear()
            End If
            Exit Sub
        Finally
            If prRecordSet IsNot Nothing Then
                prRecordSet.Close()
            End If
        End Try
    End Sub

#End Region

#Region "Metodos da Interface"

    ''' <summary>
    ''' Prefills only an empty name, so a typed or loaded name is kept.
    ''' </summary>
    Public Sub txtNmOrgao_Enter()
        Try
            If txtNmOrgao.Text = "" Then LeNomeEmpresa()
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmOrgao_Leave()
        Try
            supValidaCampo(txtNmOrgao)
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the record only after validation and the required check pass. An empty code becomes
    ''' one space, and no read happens in that case.
    ''' </summary>
    Public Sub txtNrOrgao_Leave()
        Try
            If Not supValidaCampo(txtNrOrgao) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtNrOrgao) Then
                Exit Sub
            End If
            If txtNrOrgao.Text = "" Then
                txtNrOrgao.Text = " "
            Else
                LeituraTCE()
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Setting the tag defers clearing to the first Form_Paint; UF is then fixed to "PE" and
    ''' locked.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            Form.Tag = "#LIMPA#"
            LimpaFormNovo(Form)

            mskUF.Text = "PE"
            mskUF.Enabled = False
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
