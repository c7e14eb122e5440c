' Maintains the single TCMG_ORGAO record of the current company database: a municipality code, an
' organ code, an organ type and an optional conversion date. Form_Load first checks whether
' another company has already grouped the current one, and if so it shows a warning and sends
' Ctrl+F4 instead of loading. Otherwise it fills the type combo and loads the row through
' subCarregaTela, which also snapshots the loaded values. HabilitaBotaoSalvar compares the edits
' against that snapshot to enable saving. Saving inserts or updates inside a transaction, and
' deletion is refused while TCMG_BAIXA_LOGICA rows refer to the organ.
Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SUDialogs
Imports GP.Dominio

Public Class clrTCMGOrgao
    Inherits SUControlador

    ''Variaveis Privadas
    Private glfID As Double
    ''' <summary>
    ''' Values as loaded by subCarregaTela; HabilitaBotaoSalvar compares the current fields against
    ''' these three.
    ''' </summary>
    Private glfCodMunicipioAnt As String
    Private glfCodOrgaoAnt As String
    Private glfTpOrgaoAnt As Short

    Public WithEvents cboTipoOrgao As ISUComboBox
    Public WithEvents mskdtConversao As ISUMask
    Public WithEvents mskMunicipioTCEMG As ISUMask
    Public WithEvents mskCdOrgao As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

        glfCodMunicipioAnt = ""
        glfCodOrgaoAnt = ""

    End Sub

    ''' <summary>
    ''' Each edit on the type combo re-evaluates whether Grava is enabled.
    ''' </summary>
    Public Sub cboTipoOrgao_Click()

        Try

            Call HabilitaBotaoSalvar()

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    Public Sub cboTipoOrgao_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            Call HabilitaBotaoSalvar()

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' When supValidaCampo rejects the combo, the handler returns before supCampoPreenchido runs.
    ''' </summary>
    Public Sub cboTipoOrgao_Leave()

        Try

            If Not supValidaCampo(cboTipoOrgao) Then
                Exit Sub
            End If

            Call supCampoPreenchido(cboTipoOrgao)

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    Public Sub Form_Load()

        Try

            ' The conversion date field is shown only when the ini key reads "true", in any letter
            ' case; an empty or missing value hides it.
            Dim strEhImplantacaoSICOM As String = FileIni.Ler("EhImplantacaoSICOM")
            mskdtConversao.Visible = Not IsNullOrEmpty(strEhImplantacaoSICOM) AndAlso strEhImplantacaoSICOM.ToLower = "true"

            ' EmpresaAgrupada switches databases as it searches and returns True without switching
            ' back, so the own company database is reopened here before leaving.
            If EmpresaAgrupada() Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Sub
            End If

            Call ajustaPropriedadesPadrao(Form)

            glfCodMunicipioAnt = ""
            glfCodOrgaoAnt = ""
            glfTpOrgaoAnt = 0

            ' Item positions are the ListIndex values that subCarregaTela maps codes onto: 0 is
            ' blank, codes 01-06 sit at 1-6, 08 and 09 at 7 and 8, and 50-58 at 9-17, with no item
            ' for 07.
            cboTipoOrgao.AddItem("", -1)
            cboTipoOrgao.AddItem("01 - Câmara Municipal", -1)
            cboTipoOrgao.AddItem("02 - Prefeitura Municipal", -1)
            cboTipoOrgao.AddItem("03 - Autarquia (exceto RPPS)", -1)
            cboTipoOrgao.AddItem("04 - Fundação ", -1)
            cboTipoOrgao.AddItem("05 - RPPS (Regime Próprio de Previdência Social)", -1)
            cboTipoOrgao.AddItem("06 - RPPS - Assistência à Saúde", -1)
            cboTipoOrgao.AddItem("08 - Empresa Pública (dependentes)", -1)
            cboTipoOrgao.AddItem("09 - Sociedade de Economia Mista (dependentes)", -1)
            cboTipoOrgao.AddItem("50 - Entidade Estadual", -1)
            cboTipoOrgao.AddItem("51 - Consórcio Público Intermunicipal", -1)
            cboTipoOrgao.AddItem("52 - Consórcio Público Interestadual", -1)
            cboTipoOrgao.AddItem("53 - Empresa Pública Estadual (não dependentes)", -1)
            cboTipoOrgao.AddItem("54 - Sociedade de Economia Mista Estadual (não dependentes)", -1)
            cboTipoOrgao.AddItem("55 - Empresa Pública (não dependentes)", -1)
            cboTipoOrgao.AddItem("56 - Sociedade de Economia Mista (não dependentes)", -1)
            cboTipoOrgao.AddItem("57 - Empresa Pública Estadual (dependentes)", -1)
            cboTipoOrgao.AddItem("58 - Sociedade de Economia Mista Estadual (não dependentes)", -1)

            ' The snapshot is taken right after loading, so at this point Grava is enabled only
            ' when the conversion date text is non-empty.
            Call subCarregaTela()
            Call HabilitaBotaoSalvar()

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the database of each other company listed in gpview_esocial_empresa and looks for the
    ''' current company code in that database's TCMG_EMPRESAS_AGRUPADAS. On the first match it
    ''' warns, sends Ctrl+F4 and returns True with that company's database still open. With no match
    ''' it reopens the own database and returns False.
    ''' </summary>
    Private Function EmpresaAgrupada() As Boolean

        Dim prsEmpresa As DAORecordset
        Dim blnRetorno As Boolean = False

        If Not supCreateRecordset("SELECT cdEmpresa, nmEmpresa FROM gpview_esocial_empresa WHERE cdempresa <> " & glbCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma, prsEmpresa) Then

            GoTo Sair
        End If

        While Not prsEmpresa.EOF

            Call AbreDatabaseEmpresa(prsEmpresa!cdEmpresa.Value)
            If Not supCreateRecordset("SELECT * FROM TCMG_EMPRESAS_AGRUPADAS WHERE CD_EMPRESA = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then

                GoTo Sair
            End If

            If Not snpWork.EOF Then

                supSMsgBox("Empresa atual já está agrupada na Empresa " & prsEmpresa!cdEmpresa.Value & ".", 48)
                SendKeys("^{F4}", False)
                VB6Methods.Screen6.MousePointer = 0
                snpWork.Close()
                prsEmpresa.Close()
                blnRetorno = True
                GoTo Sair
            End If
            ' The cursor advances before the per-company recordset is closed, ready for the next
            ' iteration.
            prsEmpresa.MoveNext()
            snpWork.Close()

        End While

        prsEmpresa.Close()
        AbreDatabaseEmpresa(glbCdEmpresa)
        VB6Methods.Screen6.MousePointer = 0

Sair:

        Return blnRetorno

    End Function

    ''' <summary>
    ''' Only the first row of TCMG_ORGAO is read, so the table is handled as holding a single organ
    ''' record.
    ''' </summary>
    Private Sub subCarregaTela()

        Dim prsTabela As DAORecordset

        If Not supCreateRecordset("SELECT * FROM TCMG_ORGAO", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, prsTabela) Then

            GoTo Sair
        End If

        If Not prsTabela.EOF Then

            glfID = prsTabela!ID.Value

            ' Codes are zero-padded for the masks, e.g. municipality 42 shows as "00042" and organ
            ' 7 as "007".
            mskMunicipioTCEMG.Text = VB6Methods.Format6(prsTabela!CD_MUNICIPIO_TCMG.Value, "00000", 0, 0)
            mskCdOrgao.Text = VB6Methods.Format6(prsTabela!CD_ORGAO_TCMG.Value, "000", 0, 0)

            If Not IsNullOrEmpty(prsTabela!DTCONVERSAO.Value) Then

                Dim dataConversao As Date = prsTabela!DTCONVERSAO.Value
                mskdtConversao.Text = dataConversao.ToString("MM/yyyy")

            End If

            ' Maps the stored type code to a combo position. For example, 8 gives index 7, and
            ' both 10 and 50 give index 9. The pairs 11/53, 12/54, 14/55, 15/56, 16/57 and 17/58
            ' also share a position. A code with no case, such as 13, leaves ListIndex as it was.
            Select Case prsTabela!TP_ORGAO.Value

                Case 1, 2, 3, 4, 5, 6

                    cboTipoOrgao.ListIndex = prsTabela!TP_ORGAO.Value
                Case 8, 9

                    cboTipoOrgao.ListIndex = prsTabela!TP_ORGAO.Value - 1
                Case 10, 50

                    cboTipoOrgao.ListIndex = 9
                Case 51

                    cboTipoOrgao.ListIndex = 10
                Case 52

                    cboTipoOrgao.ListIndex = 11
                Case 11, 53

                    cboTipoOrgao.ListIndex = 12
                Case 12, 54

                    cboTipoOrgao.ListIndex = 13
                Case 14, 55

                    cboTipoOrgao.ListIndex = 14
                Case 15, 56

                    cboTipoOrgao.ListIndex = 15
                Case 16, 57

                    cboTipoOrgao.ListIndex = 16
                Case 17, 58

                    cboTipoOrgao.ListIndex = 17
            End Select

        Else

            ' With no row, the fields are cleared and the blank item is selected; the conversion
            ' date field is not touched here.
            mskMunicipioTCEMG.Clear()
            mskCdOrgao.Clear()
            cboTipoOrgao.ListIndex = 0

        End If

        ' Snapshot of what was just shown; every later change is measured against it.
        glfCodMunicipioAnt = mskMunicipioTCEMG.Text
        glfCodOrgaoAnt = mskCdOrgao.Text
        glfTpOrgaoAnt = cboTipoOrgao.ListIndex

        prsTabela.Close()

Sair:

    End Sub

    ''' <summary>
    ''' Any change to the organ code re-evaluates the save button.
    ''' </summary>
    Public Sub mskCdOrgao_Change()

        Try

            Call HabilitaBotaoSalvar()

        Catch objException As System.Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    Public Sub mskCdOrgao_Leave()

        Try

            If Not supValidaCampo(mskCdOrgao) Then
                Exit Sub
            End If

            Call supCampoPreenchido(mskCdOrgao)

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Any change to the municipality code re-evaluates the save button.
    ''' </summary>
    Public Sub mskMunicipioTCEMG_Change()

        Try

            Call HabilitaBotaoSalvar()

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    Public Sub mskMunicipioTCEMG_Leave()

        Try

            If Not supValidaCampo(mskMunicipioTCEMG) Then
                Exit Sub
            End If

            Call supCampoPreenchido(mskMunicipioTCEMG)

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Deletion runs only after confirmation and an "Exclui" authorization check. It is refused
    ''' while any TCMG_BAIXA_LOGICA row refers to glfID.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            Dim prsTabela As DAORecordset

            If supConfirmaExclusao() Then

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                If Not supCreateRecordset("SELECT * FROM TCMG_BAIXA_LOGICA WHERE ID_ORGAO = " & glfID, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, prsTabela) Then

                    Exit Sub
                End If

                If Not prsTabela.EOF Then

                    Call supSMsgBox("Este órgão já possui vínculos com remessas da SICOM.", 48)
                    Call supVoltaCampo(mskMunicipioTCEMG)
                    Exit Sub

                Else

                    prsTabela.Close()
                    Try

                        Call supBeginTrans()

                        ' The DELETE has no WHERE clause, which matches the single-row handling of
                        ' the table.
                        If Not supCreateRecordset("DELETE FROM TCMG_ORGAO", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpActionSQL, glbPlataforma) Then

                            supRollback()
                            Exit Sub
                        End If

                        ' The log entry is written inside the transaction, before the commit.
                        Call supLogAtualizacao(sbbButtonBar.Menu, "EXC TCMG_ORGAO-ID:" & glfID)
                        Call supCommitTrans()

                    Catch e As Exception

                        supRollback()
                        ' Rethrowing after the rollback sends the error to the outer handler,
                        ' which reports it through supTrataErro.
                        Throw
                    End Try

                    ' The conversion date field is cleared separately after supLimpaForm.
                    Call supLimpaForm(Form)
                    mskdtConversao.Clear()

                End If

            End If
            Exit Sub

        Catch e As Exception

            Call supTrataErro(Err)

        Finally

            ' Runs on every exit path, including the early Exit Sub returns, so the hourglass is
            ' always reset.
            VB6Methods.Screen6.MousePointer = 0
        End Try

    End Sub

    ''' <summary>
    ''' After the "Grava" authorization check, all three required fields must be filled. The
    ''' statement then becomes an INSERT when the table is empty and an UPDATE otherwise.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            Dim prsWork As DAORecordset
            Dim q As String
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            If Not supCampoPreenchido(mskMunicipioTCEMG) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdOrgao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboTipoOrgao) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The existing row is read first; its presence decides between INSERT and UPDATE, and
            ' its ID is used in the update log.
            q = "SELECT * FROM TCMG_ORGAO"
            If Not supCreateRecordset(q, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, prsWork) Then

                Exit Sub
            End If

            Try

                Call supBeginTrans()

                If prsWork.EOF Then

                    ' Val strips the padding, so "00042" is stored as 42. The type comes from the
                    ' first two characters of the combo text, so "08 - Empresa Pública
                    ' (dependentes)" is stored as 8. An empty date text becomes SQL NULL;
                    ' otherwise the pt-BR parsed date is written as a quoted MM/dd/yyyy literal.
                    q = String.Format("INSERT INTO TCMG_ORGAO
                                    (
                                       CD_MUNICIPIO_TCMG,
                                       CD_ORGAO_TCMG,
                                       TP_ORGAO,
                                       DTCONVERSAO
                                    )
                               VALUES 
                                    (
                                       {0}
                                       ,{1}
                                       ,{2}
                                       ,{3})",
                                       Val(mskMunicipioTCEMG.Text),
                                       Val(mskCdOrgao.Text),
                                       Val(Left(cboTipoOrgao.Text, 2)),
                                       If(mskdtConversao.Text <> "", String.Format("'{0}'", TratarDataConversao(mskdtConversao.FormattedText).ToString("MM/dd/yyyy")), "NULL"))

                    If Not supLogAtualizacao(sbbButtonBar.Menu, "INC - TCMG_ORGAO - ID: " & glfID) Then

                    End If

                Else

                    ' The UPDATE has no WHERE clause, so every row of TCMG_ORGAO receives the new
                    ' values.
                    q = String.Format("UPDATE TCMG_ORGAO 
                                  SET CD_MUNICIPIO_TCMG = {0}
                                      ,CD_ORGAO_TCMG    = {1}
                                      ,TP_ORGAO         = {2}
                                      ,DTCONVERSAO      = {3}",
                                       Val(mskMunicipioTCEMG.Text),
                                       Val(mskCdOrgao.Text),
                                       Val(Left(cboTipoOrgao.Text, 2)),
                                       If(mskdtConversao.Text <> "", String.Format("'{0}'", TratarDataConversao(mskdtConversao.FormattedText).ToString("MM/dd/yyyy")), "NULL"))

                    Call supLogAtualizacao(sbbButtonBar.Menu, "ALT - TCMG_ORGAO - ID: " & prsWork!ID.Value)
                End If

                ' The built statement is executed once here for both branches; on failure the
                ' transaction is rolled back.
                If Not supCreateRecordset(q, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpActionSQL, glbPlataforma) Then

                    supRollback()
                    Exit Sub
                End If

                prsWork.Close()
                Call supCommitTrans()
            Catch ex As Exception

                supRollback()
                Throw
            End Try

            ' Reloading through sbbButtonBar_Limpa refreshes the snapshot and disables Grava.
            Call sbbButtonBar_Limpa()
            Exit Sub

        Catch e As Exception
            Call supTrataErro(Err)
        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Grava is enabled when the municipality, the organ code or the combo position differs from
    ''' the snapshot, or whenever the conversion date has text.
    ''' </summary>
    Private Function HabilitaBotaoSalvar()

        sbbButtonBar.Buttons("Grava").Enabled = glfCodMunicipioAnt <> mskMunicipioTCEMG.FormattedText Or glfCodOrgaoAnt <> mskCdOrgao.FormattedText Or Not glfTpOrgaoAnt = cboTipoOrgao.ListIndex Or mskdtConversao.Text <> ""

    End Function

    ''' <summary>
    ''' Reloads from the database and therefore discards unsaved edits. It then moves focus to the
    ''' municipality field and disables Grava.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call subCarregaTela()

            Call supVoltaCampo(mskMunicipioTCEMG)

            sbbButtonBar.Buttons("Grava").Enabled = False

        Catch e As Exception

            Call supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when any TCMG_BAIXA_LOGICA row has IN_ENVIADO set to a nonzero value. On an
    ''' error it reports the error and returns False. The recordset is closed in Finally whenever it
    ''' was created.
    ''' </summary>
    Private Function ExisteEnvioBaixaLogica() As Boolean

        Dim rcsLogAtualizacao As DAORecordset

        Try

            Call funConsultaSQLEx("SELECT TOP 1 1 FROM TCMG_BAIXA_LOGICA WHERE IN_ENVIADO <> 0", 0, glbDatabaseEmpresaODBC, rcsLogAtualizacao)

            Return Not rcsLogAtualizacao.EOF

        Catch
            supTrataErro(Err)
            Return False
        Finally

            If Not VB6Methods.IsNothing6(rcsLogAtualizacao) Then
                rcsLogAtualizacao.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' A non-empty date is accepted only when it parses to a date after 01/01/1900; otherwise it is
    ''' cleared with a warning. A text that cannot be parsed raises an error that goes to
    ''' supTrataErro.
    ''' </summary>
    Public Sub mskdtConversao_Leave(sender As Object, e As EventArgs)
        Try

            If mskdtConversao.Text <> "" Then

                If TratarDataConversao(mskdtConversao.FormattedText) > VB6Methods.CDate6("01/01/1900") Then
                    HabilitaBotaoSalvar()
                Else
                    mskdtConversao.Clear()
                    supSMsgBox("A data digitada é inválida", 48)
                End If
            End If

        Catch ex As Exception

            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Parses with the pt-BR culture, so day-before-month order applies to full dates.
    ''' </summary>
    Private Function TratarDataConversao(data As String) As Date

        Dim mascara As String = mskdtConversao.Mask
        Dim culture = New Globalization.CultureInfo("pt-BR")

        Return Date.Parse(data, culture)

    End Function

End Class
