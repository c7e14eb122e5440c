' Controller for a form that edits the parameter row used to publish paychecks on the intranet. It
' covers the SMTP server, sender e-mail, password, port, authentication and SSL flags, the
' intranet logon mode and its criterion, the consignable-margin flag, and whether dismissed
' employees are included from a limit date. Form_Load first makes sure the two dismissal columns
' exist, then Leitura fills the controls from ContraChequeIntranetParametro and decides which ones
' are enabled. sbbButtonBar_Grava replaces the row inside a transaction, logs the values, rebuilds
' the intranet view and locks the screen until sbbButtonBar_Limpa reloads it. The click handlers
' and Leitura share glfOpcaoLogon and locDataInformada to restore earlier choices when fields are
' re-enabled.
Imports System.Security.Cryptography
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modGPLIB
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCRYPTO
Imports SUControls
Imports VBLibrary


Public Class clrParametroContraChequeIntranet
    Inherits SUControlador

    ''' <summary>
    ''' Date text last read from dtConsideraDemitidos, or "01/01/1900" when that value is null or no
    ''' row exists; it refills mskDataLimite when the field is re-enabled or left empty.
    ''' </summary>
    Private locDataInformada As String = ""
    ''' <summary>
    ''' Remembered logon criterion (1 name, 2 matrícula, 3 CPF) so chkLogonIntranet_Click can
    ''' reselect the option it cleared; Leitura sets 3 when the stored criterion is 0.
    ''' </summary>
    Private glfOpcaoLogon As Short


    Public WithEvents optLogonNome As ISUOptionButton
    Public WithEvents optLogonMat As ISUOptionButton
    Public WithEvents optLogonCPF As ISUOptionButton
    Public WithEvents mskServidor As ISUMask
    Public WithEvents mskEmailResponsavelCC As ISUMask
    Public WithEvents mskSenhaEmail As ISUMask
    Public WithEvents mskAdministradorWeb As ISUMask
    Public WithEvents chkLogonIntranet As ISUCheckBox
    Public WithEvents fraTipoLogon As ISUFrame
    Public WithEvents mskNrTentativasAcesso As ISUMask
    Public WithEvents chkMargemConsignavel As ISUCheckBox
    Public WithEvents chkConsideraDemitidos As ISUCheckBox
    Public WithEvents chkAutenticaSMTP As ISUCheckBox
    Public WithEvents chkUtilizaSSL As ISUCheckBox
    Public WithEvents mskDataLimite As ISUMask
    Public WithEvents mskPortaSMTP As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Maps the selected option to 1, 2 or 3 (0 if none) and compares it with the stored
    ''' inLogonIntranetCriterio; e.g. CPF selected (3) against a stored 1 gives True, while an empty
    ''' table or a failed query gives False.
    ''' </summary>
    Public Function AlterouLogon() As Boolean
        AlterouLogon = False
        Dim LogonAtual As Short
        If optLogonNome.Value Then
            LogonAtual = 1
        End If
        If optLogonMat.Value Then
            LogonAtual = 2
        End If
        If optLogonCPF.Value Then
            LogonAtual = 3
        End If

        glbSQL = "SELECT inLogonIntranetCriterio from ContraChequeIntranetParametro"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCAbrirSomenteLeitura, glbPlataforma, snpWork) Then

            If Not snpWork.EOF Then
                If snpWork("inLogonIntranetCriterio").Value <> LogonAtual Then
                    AlterouLogon = True
                End If
            End If
            snpWork.Close()
        End If
    End Function
    ''' <summary>
    ''' For each of the two dismissal columns, when AuditaBaseDados reports it absent, adds it,
    ''' refreshes TableDefs on platform 1 so DAO sees the new column, then initialises existing rows
    ''' (flag 0, date NULL); Form_Load runs this before Leitura, whose SELECT * and the later INSERT
    ''' need both columns.
    ''' </summary>
    Public Sub AtualizaEstruturaDB()

        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "inConsideraDemitidos", " ", 0) Then

            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN inConsideraDemitidos SMALLINT "
            If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCInserir, glbPlataforma) Then

                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

            End If

            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ContraChequeIntranetParametro SET inConsideraDemitidos = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCInserir, glbPlataforma) Then
            End If

        End If

        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dtConsideraDemitidos", " ", 0) Then

            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN dtConsideraDemitidos DATETIME "
            If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCInserir, glbPlataforma) Then

                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

            End If

            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ContraChequeIntranetParametro SET dtConsideraDemitidos = NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCInserir, glbPlataforma) Then
            End If

        End If

    End Sub

    ''' <summary>
    ''' Called at the end of Grava so the screen stays read-only after saving; Leitura, reached
    ''' through Limpa, is what enables the fields again.
    ''' </summary>
    Public Sub DesabilitaCamposTela()
        mskServidor.Enabled = False
        mskEmailResponsavelCC.Enabled = False
        mskSenhaEmail.Enabled = False
        mskAdministradorWeb.Enabled = False
        chkLogonIntranet.Enabled = False
        fraTipoLogon.Enabled = False
        optLogonNome.Enabled = False
        optLogonMat.Enabled = False
        optLogonCPF.Enabled = False
        chkMargemConsignavel.Enabled = False
        chkConsideraDemitidos.Enabled = False
        chkAutenticaSMTP.Enabled = False
        chkUtilizaSSL.Enabled = False
        mskDataLimite.Enabled = False
        mskPortaSMTP.Enabled = False
    End Sub
    ''' <summary>
    ''' Fails only when intranet logon is unchecked and no criterion option is selected; with
    ''' intranet logon checked the options are deliberately cleared, so no choice is required.
    ''' </summary>
    Public Function validaTela() As Boolean
        validaTela = True
        If chkLogonIntranet.Value = 0 Then
            If optLogonNome.Value = False And optLogonMat.Value = False And optLogonCPF.Value = False Then
                validaTela = False
            End If

        End If

    End Function

    ''' <summary>
    ''' True when SenhaContraCheque has at least one row; Leitura then locks the logon checkbox and
    ''' criterion options so the logon scheme cannot change once passwords exist.
    ''' </summary>
    Private Function ExisteSenhaContraCheque() As Boolean
        ExisteSenhaContraCheque = False
        glbSQL = "SELECT * from SenhaContraCheque"

        Dim snpSenhaContraCheque As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCAbrirSomenteLeitura, glbPlataforma, snpSenhaContraCheque) Then

            If Not snpSenhaContraCheque.EOF Then
                ExisteSenhaContraCheque = True
            End If
            snpSenhaContraCheque.Close()
        End If
    End Function

    ''' <summary>
    ''' Keeps mskDataLimite enabled only while the box is ticked; unticking clears the date, ticking
    ''' refills an empty field with locDataInformada.
    ''' </summary>
    Public Sub chkConsideraDemitidos_Click()
        Try
            mskDataLimite.Enabled = chkConsideraDemitidos.Value <> 0
            If chkConsideraDemitidos.Value = 0 Then
                mskDataLimite.Clear()
            Else
                If mskDataLimite.Text = "" Then
                    mskDataLimite.Text = locDataInformada
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checking stores the selected option in glfOpcaoLogon, then clears and disables the options
    ''' and the attempts field; unchecking re-enables them and restores the saved choice, e.g. CPF
    ''' selected, check gives glfOpcaoLogon 3 and all options False, uncheck sets CPF True again.
    ''' The attempts field is reset to "0" both ways.
    ''' </summary>
    Public Sub chkLogonIntranet_Click()
        Try
            If chkLogonIntranet.Value <> 0 Then
                fraTipoLogon.Enabled = False
                optLogonNome.Enabled = False
                optLogonMat.Enabled = False
                optLogonCPF.Enabled = False
                If optLogonNome.Value Then
                    glfOpcaoLogon = 1
                End If
                If optLogonMat.Value Then
                    glfOpcaoLogon = 2
                End If
                If optLogonCPF.Value Then
                    glfOpcaoLogon = 3
                End If

                optLogonNome.Value = False
                optLogonMat.Value = False
                optLogonCPF.Value = False
                mskNrTentativasAcesso.Text = "0"
                mskNrTentativasAcesso.Enabled = False
            Else
                fraTipoLogon.Enabled = True
                optLogonNome.Enabled = True
                optLogonMat.Enabled = True
                optLogonCPF.Enabled = True
                Select Case glfOpcaoLogon
                    Case 1
                        optLogonNome.Value = True
                    Case 2
                        optLogonMat.Value = True
                    Case 3
                        optLogonCPF.Value = True
                End Select
                mskNrTentativasAcesso.Text = "0"
                mskNrTentativasAcesso.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' An empty field is refilled with locDataInformada before validation, so leaving it blank
    ''' restores the last saved date or 01/01/1900; supValidaData runs first and IsDate6 second, and
    ''' either failure sends focus back.
    ''' </summary>
    Public Sub mskDataLimite_Leave()
        Try
            Dim gtytipos As Object = Nothing
            If mskDataLimite.Text = "" Then
                mskDataLimite.Text = locDataInformada
            End If
            If Not supValidaData(mskDataLimite, gtytipos) Then
                supVoltaCampo(mskDataLimite)
            Else
                If Not VB6Methods.IsDate6(mskDataLimite.Text) Then
                    supSMsgBox("Data inválida!", vbExclamation)
                    supVoltaCampo(mskDataLimite)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any non-empty string returned by ValidaEmail is treated as invalid and keeps the user in the
    ''' field.
    ''' </summary>
    Public Sub mskEmailResponsavelCC_Leave()
        Try
            glbRetorno = ValidaEmail(mskEmailResponsavelCC.Text)
            If glbRetorno <> "" Then
                supSMsgBox("E-mail inválido.", vbExclamation)
                supVoltaCampo(mskEmailResponsavelCC)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Write permission and validaTela are checked before the error handler is installed, and
    ''' authorisation after; the row is written in the non-SQL Server branch.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim logUtilizado As Boolean = True
        Dim betAtual As String

        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

        betAtual = ""
        If Not validaTela Then
            supSMsgBox("Selecione um Tipo de Logon.", vbExclamation)
            supVoltaCampo(optLogonCPF)
            Exit Sub
        End If

        ' From here on, runtime errors jump to Process_Error instead of propagating.
        On Error GoTo Process_Error

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Se o usuário não tem acesso a form ---------------------------------
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        If glbPlataforma = udtSQLSERVER Then

        Else

            ' DELETE and INSERT share one transaction so the table ends up with a single row; if
            ' either fails the rollback keeps the previous row and control jumps to process_Sai.
            supBeginTrans()

            glbSQL = "DELETE * FROM ContraChequeIntranetParametro "
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCInserir, glbPlataforma) Then
                supRollback()
                GoTo process_Sai
            End If

            glbSQL = "INSERT INTO ContraChequeIntranetParametro ("
            glbSQL += "dsSMTP_Nome,"
            glbSQL += "dsSMTP_Email,"
            glbSQL += "dsSMTP_Senha,"
            glbSQL += "inLogonIntranet,"
            glbSQL += "inLogonIntranetCriterio,"
            glbSQL += "inMargemConsignavel,"
            glbSQL += "inConsideraDemitidos,"
            glbSQL += "dtConsideraDemitidos,"
            glbSQL += "nrSMTP_Porta,"
            glbSQL += "inSMTP_Autentica,"
            glbSQL += "inSMTP_SSL"
            glbSQL += ") VALUES ("
            glbSQL += """" + supDuplicaAspas(mskServidor.Text) & ""","

            glbSQL += """" + supDuplicaAspas(mskEmailResponsavelCC.Text) & ""","


            ' The password is stored only when both e-mail and password are filled, passed through
            ' supCriptografaXOR with the e-mail text as second argument; Leitura calls
            ' supDescriptografaXOR with the same e-mail, so the password stays paired with the
            ' address saved beside it. Otherwise an empty string is stored.
            If mskEmailResponsavelCC.Text <> "" And mskSenhaEmail.Text <> "" Then
                glbSQL += """" + supDuplicaAspas(supCriptografaXOR(mskSenhaEmail.Text, mskEmailResponsavelCC.Text)) & ""","
            Else
                glbSQL += "'',"
            End If


            glbSQL += CStr(chkLogonIntranet.Value) & ","
            ' With intranet logon checked the criterion is saved as 0; otherwise the selected
            ' option gives 1, 2 or 3, which validaTela guarantees exists.
            If chkLogonIntranet.Value = 1 Then
                glbSQL += "0,"
            Else
                If optLogonNome.Value Then
                    glbSQL += "1,"
                ElseIf optLogonMat.Value Then
                    glbSQL += "2,"
                ElseIf optLogonCPF.Value Then
                    glbSQL += "3,"
                End If
            End If
            glbSQL += CStr(chkMargemConsignavel.Value) & ","
            glbSQL += CStr(chkConsideraDemitidos.Value) & ","
            ' Unticked saves NULL; ticked writes a #month/day/year# date literal, using 01/01/1900
            ' when the field is empty, matching the fallback Leitura and the log use.
            If chkConsideraDemitidos.Value = 0 Then
                glbSQL += "NULL, "
            Else
                If mskDataLimite.Text = "" Then

                    glbSQL += "#" & VB6Methods.Format6("01/01/1900", "mm/dd/yyyy", 0, 0) & "#, "
                Else


                    glbSQL += "#" & VB6Methods.Format6(mskDataLimite.FormattedText, "mm/dd/yyyy", 0, 0) & "#, "
                End If
            End If
            ' Val reads the leading number and Fix drops the fraction, so "587" gives 587, "25.9"
            ' gives 25 and non-numeric text gives 0.
            glbSQL += CStr(Fix(Val(mskPortaSMTP.Text))) & ","
            glbSQL += CStr(chkAutenticaSMTP.Value) & ","
            glbSQL += CStr(chkUtilizaSSL.Value)
            glbSQL += ")"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCInserir, glbPlataforma) Then
                supRollback()
                GoTo process_Sai
            End If

            supCommitTrans()

            ' Audit text is built only after a successful commit, from the control values rather
            ' than the stored row.
            betAtual += " Servidor Email= " & mskServidor.Text
            betAtual += " Email Responsável= " & mskEmailResponsavelCC.Text
            betAtual += " Administrador= " & mskAdministradorWeb.Text
            betAtual += " Logon Intranet= " & If(chkLogonIntranet.Value = 1, "Sim", "Não")
            betAtual += " Tipo Logon= "

            ' Select Case True: the first option whose Value is True supplies the label; when none
            ' is selected, as with intranet logon checked, "Intranet" is logged.
            Select Case logUtilizado
                Case optLogonNome.Value
                    betAtual += "Nome"

                Case optLogonMat.Value
                    betAtual += "Matrícula"

                Case optLogonCPF.Value
                    betAtual += "CPF"

                Case Else
                    betAtual += "Intranet"
            End Select
            betAtual += (" Margem Consignável= ") & If(chkMargemConsignavel.Value = 1, "Sim", "Não")


            If chkConsideraDemitidos.Value = 0 Then
                betAtual += (" Considera Demitidos= ") & ("Não")

                betAtual += (" Data Demitidos= ")
            Else
                betAtual += (" Considera Demitidos= ") & ("Sim")
                ' The logged date mirrors what was saved: an empty field is logged as 01/01/1900.
                betAtual += (" Data Demitidos= ") & If(mskDataLimite.Text = "", "01/01/1900", mskDataLimite.FormattedText)
            End If


            supLogAtualizacao(sbbButtonBar.Menu, "ALT Parâmetros ContraCheque intranet: " & betAtual)

            ' The intranet paycheck view is rebuilt only on a committed save, because both
            ' rollback paths jump past this call.
            Call Cria_Visao_Contra_Cheque_Intranet_Sql(True)

        End If

' Reached after success and after a rollback alike: the pointer is reset, Grava disabled and the
' fields locked, so the user must press Limpa to edit again.
process_Sai:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar.Buttons("Grava").Enabled = False

        DesabilitaCamposTela()

        Exit Sub

' supVerificaErro result 1 retries the failing statement with Resume, 2 clears the form and resets
' the pointer, and any other value leaves at once.
Process_Error:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2

            Case Else
                Exit Sub

        End Select

        supLimpaForm(Me.Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Disables Grava, clears the controls and rereads the row through Leitura, which enables Grava
    ''' again when its query opens; focus goes to the first enabled of the logon checkbox, the
    ''' margin checkbox, or else the e-mail field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            Call Limpa_form()
            Call Leitura()
            If chkLogonIntranet.Enabled Then
                supVoltaCampo(chkLogonIntranet)
            ElseIf chkMargemConsignavel.Enabled Then
                supVoltaCampo(chkMargemConsignavel)
            Else
                supVoltaCampo(mskEmailResponsavelCC)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' AtualizaEstruturaDB must precede Leitura because Leitura reads the dismissal columns it may
    ''' add.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            AtualizaEstruturaDB()
            Call Leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the first row of ContraChequeIntranetParametro. With no row the controls are cleared
    ''' and the fallback date set; null text fields become "" and null port, authentication and SSL
    ''' values become 0.
    ''' </summary>
    Private Sub Leitura()
        glbSQL = "SELECT * from ContraChequeIntranetParametro"

        Dim snpContraCheque As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsODBCAbrirSomenteLeitura, glbPlataforma, snpContraCheque) Then

            If snpContraCheque.EOF Then
                mskServidor.Clear()
                mskEmailResponsavelCC.Clear()
                mskAdministradorWeb.Clear()
                chkLogonIntranet.Value = 0
                mskNrTentativasAcesso.Clear()
                chkMargemConsignavel.Value = 0
                chkConsideraDemitidos.Value = 0
                mskDataLimite.Clear()
                locDataInformada = "01/01/1900"

            Else

                mskServidor.Text = If(IsNull(snpContraCheque("dsSMTP_Nome").Value), "", snpContraCheque("dsSMTP_Nome").Value)
                mskEmailResponsavelCC.Text = If(IsNull(snpContraCheque("dsSMTP_Email").Value), "", snpContraCheque("dsSMTP_Email").Value)

                chkLogonIntranet.Value = snpContraCheque("inLogonIntranet").Value
                mskPortaSMTP.Text = If(IsNull(snpContraCheque("nrSMTP_Porta").Value), 0, snpContraCheque("nrSMTP_Porta").Value)
                chkAutenticaSMTP.Value = If(IsNull(snpContraCheque("inSMTP_Autentica").Value), 0, snpContraCheque("inSMTP_Autentica").Value)
                chkUtilizaSSL.Value = If(IsNull(snpContraCheque("inSMTP_SSL").Value), 0, snpContraCheque("inSMTP_SSL").Value)

                ' The password is decrypted only when a stored value exists and the e-mail is
                ' present, since the e-mail text is the second argument to supDescriptografaXOR.
                If Not IsNullOrEmpty(snpContraCheque("dsSMTP_Senha").Value) And mskEmailResponsavelCC.Text <> "" Then
                    mskSenhaEmail.Text = supDescriptografaXOR(snpContraCheque("dsSMTP_Senha").Value, mskEmailResponsavelCC.Text)
                End If

                ' A stored 0 (saved with intranet logon on) maps to glfOpcaoLogon 3, so unchecking
                ' intranet logon later preselects CPF; values 1 to 3 select the matching option.
                If snpContraCheque("inLogonIntranetCriterio").Value = 0 Then
                    glfOpcaoLogon = 3
                Else
                    glfOpcaoLogon = snpContraCheque("inLogonIntranetCriterio").Value
                End If
                If snpContraCheque("inLogonIntranetCriterio").Value = 1 Then
                    optLogonNome.Value = True
                ElseIf snpContraCheque("inLogonIntranetCriterio").Value = 2 Then
                    optLogonMat.Value = True
                ElseIf snpContraCheque("inLogonIntranetCriterio").Value = 3 Then
                    optLogonCPF.Value = True
                End If

                chkMargemConsignavel.Value = snpContraCheque("inMargemConsignavel").Value
                chkConsideraDemitidos.Value = snpContraCheque("inConsideraDemitidos").Value
                mskDataLimite.Text = snpContraCheque("dtConsideraDemitidos").Value
                locDataInformada = If(IsNull(snpContraCheque("dtConsideraDemitidos").Value), "01/01/1900", snpContraCheque("dtConsideraDemitidos").Value)
            End If
            snpContraCheque.Close()

            ' Every input is enabled first, then narrowed: existing passwords lock the logon
            ' settings, otherwise the options follow the intranet logon checkbox as in
            ' chkLogonIntranet_Click.
            mskServidor.Enabled = True
            mskEmailResponsavelCC.Enabled = True
            mskAdministradorWeb.Enabled = True
            chkLogonIntranet.Enabled = True

            fraTipoLogon.Enabled = True
            optLogonNome.Enabled = True
            optLogonMat.Enabled = True
            optLogonCPF.Enabled = True

            chkMargemConsignavel.Enabled = True
            chkConsideraDemitidos.Enabled = True
            mskDataLimite.Enabled = True

            mskSenhaEmail.Enabled = True
            mskPortaSMTP.Enabled = True
            chkAutenticaSMTP.Enabled = True
            chkUtilizaSSL.Enabled = True

            If ExisteSenhaContraCheque() Then
                chkLogonIntranet.Enabled = False
                optLogonNome.Enabled = False
                optLogonMat.Enabled = False
                optLogonCPF.Enabled = False
                fraTipoLogon.Enabled = False
            Else
                chkLogonIntranet.Enabled = True
                If chkLogonIntranet.Value = 0 Then

                    optLogonNome.Enabled = True
                    optLogonMat.Enabled = True
                    optLogonCPF.Enabled = True
                    fraTipoLogon.Enabled = True
                Else
                    chkLogonIntranet.Enabled = True
                    optLogonNome.Enabled = False
                    optLogonMat.Enabled = False
                    optLogonCPF.Enabled = False
                    fraTipoLogon.Enabled = False

                End If

            End If

            ' Final pass mirrors the click handlers: the date field follows Considera Demitidos
            ' and the criterion options are cleared when intranet logon is on; Grava is enabled
            ' only on this path, where the query succeeded.
            mskDataLimite.Enabled = chkConsideraDemitidos.Value <> 0
            If chkConsideraDemitidos.Value = 0 Then
                mskDataLimite.Clear()
            End If
            If chkLogonIntranet.Value = 1 Then
                optLogonNome.Value = False
                optLogonMat.Value = False
                optLogonCPF.Value = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the main inputs and sets Grava from supPermiteGravacao; in sbbButtonBar_Limpa,
    ''' Leitura repopulates the controls right afterwards.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskServidor.Clear()
            mskEmailResponsavelCC.Clear()
            mskAdministradorWeb.Clear()
            mskNrTentativasAcesso.Clear()
            chkLogonIntranet.Value = 0
            optLogonNome.Value = False
            optLogonMat.Value = False
            optLogonCPF.Value = False
            chkMargemConsignavel.Value = 0

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the form to the SUControlador base, which this controller uses through Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
