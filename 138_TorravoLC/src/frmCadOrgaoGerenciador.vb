' Maintains the ORGAO_GERENCIADOR_CARONA records, which are keyed by CNPJ. The user types a CNPJ
' or picks one from a lookup. Leaving the CNPJ field validates it, loads any existing row, sets
' the insert-or-update mode and PKID, and enables the buttons. Grava then runs an INSERT or UPDATE
' based on that state. Exclui refuses to delete a CNPJ that PROCESSOLICITATORIO_COMPLEMENTO rows
' still reference. Lookups pass their settings through shared glb* globals before calling
' supConsultaTabela2 and read the choice back from glbItemSelect. AmbienteIntegrado opens the form
' modally with a CNPJ already filled in and closes it after a save.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports [AS].Comum

Public Class frmCadOrgaoGerenciador

    ''' <summary>
    ''' Set by mskNrCNPJ_Leave and read by Grava to choose between INSERT and UPDATE; as an enum
    ''' field, locOperacao starts at Inclusao (0).
    ''' </summary>
    Friend Enum enuOperacao
        Inclusao = 0
        Alteracao = 1
    End Enum

    Private locOperacao As enuOperacao
    ''' <summary>
    ''' PKID of the row loaded for the current CNPJ, used as the UPDATE key; set to 0 when no row
    ''' matched.
    ''' </summary>
    Private locPKID As Short
    ''' <summary>
    ''' Set only by AmbienteIntegrado; makes Grava close the form instead of clearing it.
    ''' </summary>
    Private locAmbienteIntegrado As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load()

        Try

            supAtribuiPermissaoBotoes(Me)

            supCentralizaForm(Me)

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub

    Private Sub mskCdIBGE_ButtonClick() Handles mskCdIBGE.ButtonClick

        Try

            ' The lookup reads its title, table, columns and widths from these globals, so they
            ' must all be set before supConsultaTabela2 runs.
            glbTituloConsulta = "Consulta Município IBGE"
            glbNomeTabela = "MUNICIPIO_IBGE"
            glbCampo = "PKID @NM_MUNICIPIO"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "PKID NM_MUNICIPIO"
            glbTamanhoColunas = "18 60"

            glbSQL = "SELECT PKID, NM_MUNICIPIO FROM MUNICIPIO_IBGE"
            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            supVoltaCampo(mskCdIBGE)

            If glbItemSelect <> "" Then

                Dim locCursor As Short
                Dim locTamanho As Short

                locCursor = 1

                ' glbItemSelect holds the code and name separated by "@"; for "12@CENTRO", InStr
                ' returns 3, so locTamanho is 2 and Text becomes "12".
                locTamanho = InStr(locCursor, glbItemSelect, "@") - 1
                mskCdIBGE.Text = Mid(glbItemSelect, locCursor, locTamanho)

                ' The cursor moves past the "@" to position 4, and Description takes everything
                ' from there, giving "CENTRO".
                locCursor = locCursor + (locTamanho + 1)
                locTamanho = InStr(locCursor, glbItemSelect, "@") - locCursor
                mskCdIBGE.Description = Mid(glbItemSelect, locCursor)

                ' Clearing the selection keeps a later lookup that is cancelled from reusing this
                ' value.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                ' Tabbing out of the field fires mskCdIBGE_Leave, which checks that the chosen
                ' code exists.
                modRotinas.SendKeys("{TAB}", False)
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub

    Private Sub mskCdIBGE_Leave() Handles mskCdIBGE.Leave
        Dim strSQL As String = ""
        Dim lrsRecordset As New clsContainer

        Try

            ' Checks run in order: field validation, then the required check, then the table
            ' lookup; the first failure stops the method silently.
            If Not (supValidaCampo(mskCdIBGE)) Then
                Exit Sub
            End If

            'Se obrigatório, verifica campo vazio.
            If Not (supCampoPreenchido(mskCdIBGE)) Then
                Exit Sub
            End If

            strSQL = Nothing
            strSQL = "SELECT 1 FROM MUNICIPIO_IBGE"
            ' The code is appended unquoted because PKID is numeric.
            strSQL = strSQL & " WHERE PKID = " & mskCdIBGE.Text

            lrsRecordset.LoadFromSQL(strSQL, Nothing, 0, False)

            ' An unknown code shows a message and sends the focus back to the field.
            If lrsRecordset.EOF Then
                supSMsgBox("Código informado não existe.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdIBGE)
            End If

            lrsRecordset = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub

    Private Sub mskCdOrgaoTCE_Leave() Handles mskCdOrgaoTCE.Leave

        supValidaCampo(mskCdOrgaoTCE)

    End Sub

    Private Sub mskNmOrgao_Leave() Handles mskNmOrgao.Leave

        ' The required check runs only when the field passes validation.
        If supValidaCampo(mskNmOrgao) Then
            supCampoPreenchido(mskNmOrgao)
        End If

    End Sub

    Private Sub mskNrCNPJ_ButtonClick() Handles mskNrCNPJ.ButtonClick

        Try

            glbTituloConsulta = "Consulta Orgão Gerenciador"
            glbNomeTabela = "ORGAO_GERENCIADOR_CARONA"
            glbCampo = "NR_CNPJ @NM_ORGAO"
            glbNomeColunas = "[CNPJ] [Nome]"
            ' Only NR_CNPJ is returned, so glbItemSelect is used whole as the CNPJ, with no "@"
            ' parsing.
            glbRetorno = "NR_CNPJ"
            glbTamanhoColunas = "18 60"

            glbSQL = "SELECT NR_CNPJ, NM_ORGAO FROM ORGAO_GERENCIADOR_CARONA"
            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            supVoltaCampo(mskNrCNPJ)

            If glbItemSelect <> "" Then

                mskNrCNPJ.Text = CStr(glbItemSelect)

                glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                modRotinas.SendKeys("{TAB}", False)
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub

    Private Sub mskNrCNPJ_Leave() Handles mskNrCNPJ.Leave

        Dim strSQL As String = ""
        Dim lrsRecordset As New clsContainer

        Try

            If Not supValidaCampo(mskNrCNPJ) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNrCNPJ) Then
                Exit Sub
            End If

            ' After trimming, anything shorter than 14 characters is rejected before the
            ' check-digit validation in supValidaCGC runs.
            If VBLibrary.VB6Methods.Len6(Trim(mskNrCNPJ.Text)) < 14 Then
                supSMsgBox("Número do CNPJ inválido.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskNrCNPJ)
                Exit Sub
            End If

            If Not supValidaCGC(mskNrCNPJ) Then
                supSMsgBox("Número do CNPJ inválido.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskNrCNPJ)
                Exit Sub
            End If

            strSQL = Nothing
            strSQL = " SELECT PKID, NM_ORGAO, CD_ORGAO_TCE, CD_IBGE FROM ORGAO_GERENCIADOR_CARONA  "
            ' The CNPJ is wrapped in double quotes, and supDuplicaAspas doubles any quote inside
            ' it.
            strSQL = strSQL & " WHERE NR_CNPJ = """ & supDuplicaAspas(mskNrCNPJ.Text) & """"

            lrsRecordset.LoadFromSQL(strSQL, Nothing, 0, False)

            ' A matching row switches the form to update mode and fills the fields; no match means
            ' a new record with PKID 0.
            If Not lrsRecordset.EOF Then

                locPKID = lrsRecordset.FieldByName("PKID").AsInteger
                locOperacao = enuOperacao.Alteracao

                mskNmOrgao.Text = lrsRecordset.FieldByName("NM_ORGAO").AsString
                mskCdIBGE.Text = lrsRecordset.FieldByName("CD_IBGE").AsInteger
                mskCdOrgaoTCE.Text = lrsRecordset.FieldByName("CD_ORGAO_TCE").AsString

            Else

                locPKID = 0
                locOperacao = enuOperacao.Inclusao

            End If

            ' The municipality name is fetched separately, because setting Text in code does not
            ' fill Description the way the lookup does.
            If locOperacao = enuOperacao.Alteracao Then
                strSQL = Nothing
                strSQL = " SELECT NM_MUNICIPIO FROM MUNICIPIO_IBGE "
                strSQL = strSQL & " WHERE PKID = " & mskCdIBGE.Text

                lrsRecordset.LoadFromSQL(strSQL, Nothing, 0, False)

                If Not (lrsRecordset.EOF) Then
                    mskCdIBGE.Description = lrsRecordset.FieldByName("NM_MUNICIPIO").AsString
                End If
            End If

            lrsRecordset = Nothing

            ' Delete is offered only for an existing record, while save is enabled in both modes.
            If locOperacao = enuOperacao.Alteracao Then
                sbbButtonBar.ButtonEnabled("Exclui") = True
            End If

            sbbButtonBar.ButtonEnabled("Grava") = True

            ' Locking the CNPJ keeps it in line with locOperacao and locPKID until Limpa
            ' re-enables it.
            mskNrCNPJ.Enabled = False

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim strSQL As String = ""
        Dim lrsRecordset As New clsContainer

        ' Errors here, and a failed DELETE, both go to TrataErro, which reports the current Err.
        On Error GoTo TrataErro

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        strSQL = Nothing
        strSQL = " SELECT NR_PROCESSO as Numero, DT_ANO_PROCESSO as Ano, "
        strSQL = strSQL & " CNPJ_ORGAO_GERENCIADOR as CNPJ FROM PROCESSOLICITATORIO_COMPLEMENTO "
        strSQL = strSQL & " WHERE CNPJ_ORGAO_GERENCIADOR = """ & supDuplicaAspas(mskNrCNPJ.Text) & """"

        lrsRecordset.LoadFromSQL(strSQL, Nothing, 0, False)

        ' When any process references this CNPJ, the linked processes are shown in a grid and
        ' nothing is deleted.
        If Not (lrsRecordset.EOF) Then

            frmMsgBoxGrid.ShowForm("Exclusão não permitida." & vbCrLf &
            "Este Órgão Gerenciador não pode ser excluído pois está vinculado no(s) Processo(s) de Inexigibilidade/Carona: ",
            "Processos Licitatórios", lrsRecordset, False, True, True, False, False, Nothing, False)

        Else

            strSQL = Nothing
            strSQL = "DELETE FROM ORGAO_GERENCIADOR_CARONA "
            strSQL = strSQL & " WHERE NR_CNPJ = """ & supDuplicaAspas(mskNrCNPJ.Text) & """"

            If Not supCreateRecordset(strSQL, 0, glbDatabase, _
                                  glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' Runs after both branches, so the form is cleared even when deletion was refused.
        sbbButtonBar_Limpa()

        Exit Sub

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo TrataErro

        ' Name and IBGE code are required, but the TCE code may be empty; the CNPJ is not checked
        ' again here and relies on its Leave handler.
        If Not (supCampoPreenchido(mskNmOrgao)) Then
            Exit Sub
        End If

        If Not (supCampoPreenchido(mskCdIBGE)) Then
            Exit Sub
        End If

        'Se for Inclusão
        If locOperacao = enuOperacao.Inclusao Then

            'INSERT a new record

            If Not supCreateRecordset(
                               "INSERT INTO ORGAO_GERENCIADOR_CARONA " &
                               " (NR_CNPJ, NM_ORGAO, CD_ORGAO_TCE, CD_IBGE) " &
                               " VALUES (" &
                               " """ & supDuplicaAspas(mskNrCNPJ.Text) & """" &
                               " ,""" & supDuplicaAspas(mskNmOrgao.Text) & """" &
                               " ,""" & supDuplicaAspas(mskCdOrgaoTCE.Text) & """" &
                               " ," & mskCdIBGE.Text & " )",
                               0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then

                GoTo TrataErro

            End If

        Else
            ' The UPDATE is keyed by locPKID and never changes NR_CNPJ.
            If Not supCreateRecordset(
                              "UPDATE ORGAO_GERENCIADOR_CARONA " &
                              " SET CD_IBGE = " & mskCdIBGE.Text &
                              " ,NM_ORGAO = """ & supDuplicaAspas(mskNmOrgao.Text) & """" &
                              " ,CD_ORGAO_TCE = """ & supDuplicaAspas(mskCdOrgaoTCE.Text) & """" &
                              " WHERE PKID = " & locPKID,
                              0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then

                GoTo TrataErro

            End If
        End If

        ' In integrated mode, the save button is hidden and the form is unloaded, which ends the
        ' ShowDialog call in AmbienteIntegrado.
        If locAmbienteIntegrado Then

            sbbButtonBar.ButtonVisible("Grava") = False
            VBLibrary.VB6Methods.Unload6(Me)
            Exit Sub

        End If

        sbbButtonBar_Limpa()

        Exit Sub

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Sub

    ''' <summary>
    ''' Returns the form to its initial state; locOperacao and locPKID are not reset here but are
    ''' set again the next time the CNPJ field is left.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskNrCNPJ.Text = ""
        mskNmOrgao.Text = ""
        mskCdOrgaoTCE.Text = ""
        mskCdIBGE.Text = ""

        mskNrCNPJ.Enabled = True

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        supVoltaCampo(mskNrCNPJ)

    End Sub

    ''' <summary>
    ''' Shows the form as a modal dialog instead of an MDI child, with the CNPJ already filled in;
    ''' the call blocks until the form closes.
    ''' </summary>
    Public Sub AmbienteIntegrado(ByVal parCNPJ As String)

        Me.MDIChild = False

        mskNrCNPJ.Text = parCNPJ

        locAmbienteIntegrado = True

        Me.ShowDialog()

    End Sub

End Class
