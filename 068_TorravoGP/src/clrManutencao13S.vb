' Edits the complement and excused "avos" of one employee's 13º Salário acquisition period for the
' year of glbDtRef. Form_Load binds an employee selection helper to the name, matricula and
' contract fields. When that helper finishes a selection, ReabreArquivo reads the
' Periodo13SAquisicao row and fills the fields. The Leave handlers check the two editable values,
' and sbbButtonBar_Grava writes them back inside a transaction. Methods share the selected key
' through globals (glbCdMatricula, glbSqContrato, glbDtRef) and build their SQL in glbSQL.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Form
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports SUControls.modSUControls
Imports GP.Dominio
Imports Torravo
Imports Torravo.modComum
Imports GP.Comum.modComum
Imports GP.Comum.modGPLIB
Imports System.Windows

Public Class clrManutencao13S

    Inherits SUControlador

    ''' <summary>
    ''' Short flag that holds CInt(True), which is -1, or False. It is set in Form_Load and consumed
    ''' by Form_Paint, so the form is cleared only on its first paint.
    ''' </summary>
    Private locPrimeiraVez As Short
    Private locNrAvosPeriodo As Short
    Private locNrAvosTrabalhados As Short
    Private locLen As Short

    ''' <summary>
    ''' Declared WithEvents so SelecaoFuncionario_AposSelecaoCompleta receives AposSelecaoCompleta
    ''' and can load the period record.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario


    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            SelecaoFuncionario.Finalize()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub Form_Load()

        Try

            ' The helper is tied to the three identification fields of this form. The empty string
            ' and False are passed as given.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form,
                                                              txtNmFuncionario,
                                                              txtCdMatricula,
                                                              mskSqContrato,
                                                              "",
                                                              False)

            ajustaPropriedadesPadrao(Form)

            locPrimeiraVez = CInt(True)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub Form_Paint()

        Try

            ' True converts to -1, matching the stored CInt(True). The flag is reset before
            ' clearing, so later repaints do nothing.
            If locPrimeiraVez = True Then

                locPrimeiraVez = False
                Limpa_form()

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub sbbButtonBar_Grava()

        ' A matricula with a hyphen drops the two characters before its last one and keeps the
        ' last. For example, "1234-5" (length 6) gives "1234" & "5" = "12345", and Val turns that
        ' into 12345.
        If InStr(txtCdMatricula.Text, "-") Then
            glbCdMatricula = CStr(Val(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))))
        Else
            glbCdMatricula = CStr(Val(Trim(txtCdMatricula.Text)))
        End If

        glbSqContrato = mskSqContrato.Text

        ' This check runs before On Error is set, so a rejection returns directly without passing
        ' through TrataErro.
        If Val(mskNrAvosAbonados.Text) > Val(mskNrAvosPerdidos.Text) Then
            supSMsgBox("Avos Abonados não pode ser maior que Avos Perdidos.", 48)
            supVoltaCampo(mskNrAvosAbonados)
            Exit Sub
        End If

        On Error GoTo TrataErro

        ' A result of zero from the authorization check ends the save before any transaction
        ' begins.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = 0 Then Exit Sub

        supBeginTrans()

        glbSQL = "UPDATE Periodo13SAquisicao SET "
        ' Val turns the mask text into a number, so blank text is written as 0.
        glbSQL = glbSQL & "NrAvosComplemento = " & Val(mskNrAvosComplemento.Text)
        glbSQL = glbSQL & ", NrAvosAbonados = " & Val(mskNrAvosAbonados.Text)
        glbSQL = glbSQL & " where CdMatricula = " & glbCdMatricula
        glbSQL = glbSQL & " and SqContrato = " & CStr(glbSqContrato)
        ' The year of glbDtRef selects the period row. This is the same key ReabreArquivo uses, so
        ' the row that was loaded is the row that gets updated.
        glbSQL = glbSQL & " and  NrAnoPeriodo = " & CDate6(glbDtRef).Year

        ' Commit and form clearing happen only when the update statement reports success.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetAtualiza, glbPlataforma) Then

            supCommitTrans()

            supLimpaForm(Form)

        End If

Sair:

        Exit Sub

TrataErro:
        ' A result of 1 from supVerificaErro retries the failing statement. A result of 2, or any
        ' other value, leaves through Sair.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Resume Sair
            Case Else : GoTo Sair
        End Select

        supLimpaForm(Form)

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub
    Public Sub sbbButtonBar_Limpa()

        Try

            Limpa_form()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Loads the period row for the key already held in glbCdMatricula, glbSqContrato and the year
    ''' of glbDtRef.
    ''' </summary>
    Private Sub ReabreArquivo()

        glbSQL = "SELECT * from Periodo13SAquisicao"
        glbSQL = glbSQL & " where CdMatricula = " & glbCdMatricula
        glbSQL = glbSQL & " and SqContrato = " & CStr(glbSqContrato)
        glbSQL = glbSQL & " and  NrAnoPeriodo = " & CDate6(glbDtRef).Year

        Dim Rst_13S As DAORecordset

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetPesquisa, glbPlataforma, Rst_13S) Then

            If Not Rst_13S.EOF Then

                ' When a row is found, only the complement and excused fields become editable.
                ' Limpa_form disabled them.
                mskNrAvosComplemento.Enabled = True
                mskNrAvosAbonados.Enabled = True

                mskNrAvosTrabalhados.Text = Rst_13S!NrAvosTrabalhados.Value
                mskNrAvosPerdidos.Text = Rst_13S!NrAvosPerdidos.Value
                mskNrAvosComplemento.Text = Rst_13S!nrAvosComplemento.Value
                mskNrAvosAbonados.Text = Rst_13S!nrAvosAbonados.Value

                locNrAvosPeriodo = Rst_13S!nrAvosPeriodo.Value

                locNrAvosTrabalhados = Rst_13S!NrAvosTrabalhados.Value


                ' The period start date is shown as month and year, for example "mmyyyy".
                mskdt13s.Text = Format6(Rst_13S!dtInicioPeriodo.Value, "mmyyyy", 0, 0)

                Rst_13S.Close()

                supVoltaCampo(mskNrAvosComplemento)

            Else

                ' With no row, the employee fields are reopened, and Exit Sub skips the step that
                ' enables Grava, so it stays disabled.
                supSMsgBox("Funcionário sem Período de 13º Salário.", 48)

                txtCdMatricula.Enabled = True
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)

                Rst_13S.Close()

                Exit Sub

            End If

            ' The Grava button follows the permission check, and it is reached only after a row
            ' was loaded.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

        End If

    End Sub
    Private Sub Limpa_form()

        Try

            ' If both identification fields are open, they are emptied and focus goes to the name.
            ' Otherwise they are only re-enabled and focus goes to the matricula, keeping the text
            ' they hold.
            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then

                txtNmFuncionario.Clear()

                txtCdMatricula.Clear()

                mskSqContrato.Clear()

                txtNmFuncionario.Enabled = True

                supVoltaCampo(txtNmFuncionario)

            Else

                txtNmFuncionario.Enabled = True

                txtCdMatricula.Enabled = True

                supVoltaCampo(txtCdMatricula)

            End If

            mskdt13s.Clear()

            ' Numeric fields reset to "0" so the Val comparisons in the Leave handlers and in
            ' Grava always see a number.
            mskNrAvosComplemento.Text = "0"
            mskNrAvosAbonados.Text = "0"
            mskNrAvosTrabalhados.Text = "0"
            mskNrAvosPerdidos.Text = "0"

            txtauxilio.Enabled = True

            sbbButtonBar.Buttons.Item("Grava").Enabled = False

            glbCdAtivo = 0

            mskNrAvosAbonados.Enabled = False
            mskNrAvosComplemento.Enabled = False

            ' Clearing the shared key prevents a later save or load from using the previous
            ' employee.
            glbCdMatricula = ""
            glbSqContrato = 0
            glbCdPessoa = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Keeps excused avos at or below lost avos, the same rule Grava checks. For example, with 3
    ''' lost and 4 excused, a message appears and focus returns to the field.
    ''' </summary>
    Public Sub mskNrAvosAbonados_Leave()

        Try

            If Not supValidaCampo(mskNrAvosAbonados) Then Exit Sub

            If mskNrAvosAbonados.Text = "" Then mskNrAvosAbonados.Text = "0"


            If Val(mskNrAvosAbonados.Text) > Val(mskNrAvosPerdidos.Text) Then
                supSMsgBox("Avos Abonados não pode ser maior que " & mskNrAvosPerdidos.Text & " (" & mskNrAvosAbonados.Text & ").", 48)
                supVoltaCampo(mskNrAvosAbonados)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub mskNrAvosComplemento_Leave()

        Dim datadmissao As String = ""
        Dim diferenca As Short

        Try

            ' Once the complement field is enabled, txtauxilio is disabled when the user leaves
            ' the complement.
            If mskNrAvosComplemento.Enabled Then txtauxilio.Enabled = False

            If Not supValidaCampo(mskNrAvosComplemento) Then Exit Sub

            If mskNrAvosComplemento.Text = "" Then mskNrAvosComplemento.Text = "0"

            datadmissao = BuscaInformacaoFuncionario(glbCdMatricula, CStr(glbSqContrato), "DtAdmissao")

            ' An empty admission date skips both limits.
            If Not datadmissao = "" Then
                ' Admission in the reference year caps the complement at the months before
                ' admission. For example, admission in April gives a limit of 3, so 4 is rejected.
                If Year(CDate(datadmissao)) = Year(CDate(glbDtRef)) Then
                    diferenca = CShort(Month(CDate(datadmissao)) - 1)
                    If (Val(mskNrAvosComplemento.Text)) > diferenca Then
                        supSMsgBox("Avos Complemento não pode ser maior que " & CShort(diferenca) & " (" & mskNrAvosComplemento.Text & ").", 48)
                        supVoltaCampo(mskNrAvosComplemento)
                    End If

                Else

                    ' For admission in another year, the complement may not exceed the lost avos.
                    If Val(mskNrAvosComplemento.Text) > Val(mskNrAvosPerdidos.Text) Then
                        supSMsgBox("Funcionário sem Direito a Avos de Complemento.", 48)
                        supVoltaCampo(mskNrAvosComplemento)
                    End If

                End If

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Fires when the selection helper completes a selection, and loads that employee's period
    ''' record.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try

            ReabreArquivo()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)
    End Sub

    Public WithEvents txtCdMatricula As ISUMask

    Public WithEvents txtNmFuncionario As ISUMask

    Public WithEvents mskSqContrato As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents mskNrAvosPerdidos As ISUMask

    Public WithEvents mskNrAvosAbonados As ISUMask

    Public WithEvents mskNrAvosComplemento As ISUMask

    Public WithEvents mskNrAvosTrabalhados As ISUMask

    Public WithEvents mskdt13s As ISUMask

    Public WithEvents txtauxilio As ISUTextBox

End Class
