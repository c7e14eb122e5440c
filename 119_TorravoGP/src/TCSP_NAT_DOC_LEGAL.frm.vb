' Edits a settings table, TCSPNaturezaDocumentoLegal, that holds two AtoPessoal codes, one for
' fixação and one for concessão. Form_Load clears the two mask fields, then Leitura fills them
' from the first row it reads, with descriptions looked up in AtoPessoal. Each field's button
' opens a shared lookup that is driven by the glb* globals and limited to acts with
' cdTipoMovimentoAto 7. Each Leave handler checks that a typed code exists. Grava replaces the
' table's contents in one transaction by deleting every row and inserting the current pair, so one
' row remains after a successful save.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrTCSPNaturezaDocumentoLegal
    Inherits SUControlador

    ''' <summary>
    ''' Short used as a boolean, so True is stored as -1. Form_Load sets it and the first Form_Paint
    ''' clears it, so the paint-time reset runs once.
    ''' </summary>
    Private LocPrimeiraVez As Short
    Private locTopicoExiste As Short
    Private x As Short

    Private snpWk As DAORecordset
    Private snpNavegacao As DAORecordset

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdNaturezaConcessao As SUControls.ISUMask
    Public WithEvents mskcdNaturezaFixacao As SUControls.ISUMask

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try
            ' Disables saving while the form closes. Cancel is never set, so unloading always
            ' proceeds.
            sbbButtonBar.Buttons("Grava").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdNaturezaConcessao_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            ' 11 is the VB hourglass pointer. The last line of the handler restores the default
            ' pointer.
            VB6Methods.Screen6.MousePointer = 11
            ' supConsultaTabela reads these globals. Platform 1 uses the DAO database name with an
            ' empty connect string. Any other platform uses an empty name and the ODBC connect
            ' string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.NAME
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            ' Sets up the lookup dialog: title, table, field list, column headers, the column
            ' returned and the SQL, which lists only acts with cdTipoMovimentoAto 7.
            glbTituloConsulta = "Tipo do Ato"
            glbNomeTabela = "AtoPessoal"
            glbCampo = "[cdAtoPessoal][DsAtoPessoal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAtoPessoal"
            glbSQL = "Select * from AtoPessoal "
            glbSQL = glbSQL & " where cdTipoMovimentoAto = 7"
            glbSQL = glbSQL & " order by cdTipoMovimentoAto, DsAtoPessoal"

            Call supConsultaTabela("", Nothing)
            ' The lookup leaves the chosen code in glbItemSelect. When it is empty, the field
            ' keeps its previous value.
            If glbItemSelect <> "" Then
                mskcdNaturezaConcessao.Text = glbItemSelect
                mskcdNaturezaConcessao.Description = BuscaDescricao("AtoPessoal", mskcdNaturezaConcessao.Text, "cdAtoPessoal", "DsAtoPessoal", "")
            End If

            Call supVoltaCampo(mskcdNaturezaConcessao)


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdNaturezaConcessao_Leave()

        Try
            ' Stops quietly when the field fails validation or is empty.
            If supValidaCampo(mskcdNaturezaConcessao) = False Then Exit Sub
            If supCampoPreenchido(mskcdNaturezaConcessao) = False Then Exit Sub
            ' Val("12") is 12, so the code is looked up. "0", or text with no leading digits,
            ' gives 0 and skips the existence check.
            If Val(mskcdNaturezaConcessao.Text) > 0 Then
                mskcdNaturezaConcessao.Description = BuscaDescricao("AtoPessoal", mskcdNaturezaConcessao.Text, "cdAtoPessoal", "DsAtoPessoal", "")
                ' An empty description means no AtoPessoal row has this code. The handler warns
                ' (48 is the exclamation style) and sends focus back to the field.
                If mskcdNaturezaConcessao.Description = "" Then
                    supSMsgBox("Tipo de Ato Legal não cadastrado.", 48)
                    supVoltaCampo(mskcdNaturezaConcessao)
                    Exit Sub
                End If
            End If
            If mskcdNaturezaConcessao.Text = "" Then
                mskcdNaturezaConcessao.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as the concessão button, but writes into the fixação field.
    ''' </summary>
    Public Sub mskcdNaturezaFixacao_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = 11
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.NAME
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Tipo do Ato"
            glbNomeTabela = "AtoPessoal"
            glbCampo = "[cdAtoPessoal][DsAtoPessoal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAtoPessoal"
            glbSQL = "Select * from AtoPessoal "
            glbSQL = glbSQL & " where cdTipoMovimentoAto = 7"
            glbSQL = glbSQL & " order by cdTipoMovimentoAto, DsAtoPessoal"

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdNaturezaFixacao.Text = glbItemSelect
                mskcdNaturezaFixacao.Description = BuscaDescricao("AtoPessoal", mskcdNaturezaFixacao.Text, "cdAtoPessoal", "DsAtoPessoal", "")
            End If

            Call supVoltaCampo(mskcdNaturezaFixacao)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Try
            Dim SQL$

            ' Requires write permission and both codes before doing anything else.
            If supPermiteGravacao(Form, False, True) = False Then Exit Sub
            If supCampoPreenchido(mskcdNaturezaFixacao) = False Then Exit Sub
            If supCampoPreenchido(mskcdNaturezaConcessao) = False Then Exit Sub

            VB6Methods.Screen6.MousePointer = 11

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()

            '*************** delete
            SQL = "DELETE FROM  TCSPNaturezaDocumentoLegal"

            If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' Val turns the masked text into numbers that go straight into the SQL. For example,
            ' "007" is stored as 7.
            SQL = "INSERT INTO TCSPNaturezaDocumentoLegal ("
            SQL = SQL & "cdNaturezaFixacao, "
            SQL = SQL & "cdNaturezaConcessao) VALUES ("
            SQL = SQL & Val(mskcdNaturezaFixacao.Text) & ", "
            SQL = SQL & Val(mskcdNaturezaConcessao.Text) & ")"

            ' If the insert fails, rolls back, clears the form, disables saving and closes the
            ' form.
            If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                sbbButtonBar.Buttons("Grava").Enabled = False
                supFechaForm()
            End If

            ' Writes one log entry per field, such as "INC  TCSPNaturezaDocumentoLegal
            ' cdNaturezaFixacao:12". The double space comes from the two concatenated pieces.
            ' These calls run before the commit.
            SQL = "INC "
            SQL = SQL & " TCSPNaturezaDocumentoLegal " & "cdNaturezaFixacao" & ":" & mskcdNaturezaFixacao.Text
            supLogAtualizacao("Grava", SQL)
            SQL = "INC "
            SQL = SQL & " TCSPNaturezaDocumentoLegal " & "cdNaturezaConcessao" & ":" & mskcdNaturezaConcessao.Text
            supLogAtualizacao("Grava", SQL)

            supCommitTrans()

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            ' Runs on every exit from the Try, including the early Exit Sub statements, so the
            ' hourglass set above is always reset.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Empties both fields without rereading the table and puts focus on the fixação field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Limpa_form()
            supVoltaCampo(mskcdNaturezaFixacao)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Form)
            ' Set before the fields are filled so that Form_Paint can act on the first paint.
            LocPrimeiraVez = True

            Limpa_form()
            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()

        Try
            ' The flag is cleared first, so later repaints skip supLimpaForm.
            If LocPrimeiraVez = True Then
                LocPrimeiraVez = False
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the stored pair. Only the first row is read. When the table is empty, both fields are
    ''' cleared. Errors jump to MsgErro instead of a Try block.
    ''' </summary>
    Private Sub Leitura()

        On Error GoTo MsgErro

        Dim rcWk As DAORecordset
        Dim SQL$

        'leitura do registro principal
        SQL = "SELECT * FROM TCSPNaturezaDocumentoLegal "
        If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rcWk) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If rcWk.EOF = False Then
            ' Each code is shown with its AtoPessoal description, the same way the Leave handlers
            ' look it up.
            mskcdNaturezaFixacao.Text = CStr(rcWk("cdNaturezaFixacao").Value)
            mskcdNaturezaFixacao.Description = BuscaDescricao("AtoPessoal", mskcdNaturezaFixacao.Text, "cdAtoPessoal", "DsAtoPessoal", "")

            mskcdNaturezaConcessao.Text = CStr(rcWk("cdNaturezaConcessao").Value)
            mskcdNaturezaConcessao.Description = BuscaDescricao("AtoPessoal", mskcdNaturezaConcessao.Text, "cdAtoPessoal", "DsAtoPessoal", "")

        Else
            mskcdNaturezaFixacao.Clear()
            mskcdNaturezaConcessao.Clear()

        End If

        ' Closes the recordset opened for the read. On the error path it stays open.
        rcWk.Close()
        Exit Sub

MsgErro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Private Sub Limpa_form()

        Try
            mskcdNaturezaFixacao.Clear()
            mskcdNaturezaConcessao.Clear()

            mskcdNaturezaFixacao.Enabled = True
            ' Saving is enabled only when supPermiteGravacao allows it, so a read-only user sees
            ' the values but cannot save.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdNaturezaFixacao_Leave()

        Try
            If supValidaCampo(mskcdNaturezaFixacao) = False Then Exit Sub
            If supCampoPreenchido(mskcdNaturezaFixacao) = False Then Exit Sub

            ' Same rule as the concessão field: a value that Val reads as 0 or less skips the
            ' existence check.
            If Val(mskcdNaturezaFixacao.Text) > 0 Then
                mskcdNaturezaFixacao.Description = BuscaDescricao("AtoPessoal", mskcdNaturezaFixacao.Text, "cdAtoPessoal", "DsAtoPessoal", "")
                If mskcdNaturezaFixacao.Description = "" Then
                    supSMsgBox("Tipo de Ato Legal não cadastrado.", 48)
                    supVoltaCampo(mskcdNaturezaFixacao)
                    Exit Sub
                End If
            End If
            If mskcdNaturezaFixacao.Text = "" Then
                mskcdNaturezaFixacao.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the hosting form to SUControlador, which the sup* helpers use through Form.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
