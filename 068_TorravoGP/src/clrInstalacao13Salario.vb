' Maintains the 13th-salary settings stored in the Instalacao13Salario table through a data-entry
' screen. On load and on clear, Leitura reads the table and MostraDadosInstalacao copies its first
' row into the controls. Each field's Leave or ButtonClick handler then checks or looks up that
' field on its own. sbbButtonBar_Grava checks everything again, builds one INSERT or UPDATE
' statement, runs it inside a transaction and closes the screen. The handlers share no instance
' state; they pass SQL text, lookup parameters and results through the glb* globals, so each
' global must be set just before the sup* call that reads it.
Option Explicit On
Imports VBLibrary
Imports GP.Dominio
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports GP.DominioEspecifico
''' <summary>
''' Controller for the screen whose controls are held in the public WithEvents fields at the end of
''' the class; the form itself is reached through Form, which these methods use but do not declare.
''' </summary>
Public Class clrInstalacao13Salario
    Inherits SUControlador
#Region "Métodos de Suporte"

    ''' <summary>
    ''' Shows the group field only when VERBAINCIDENCIA has at least one row for incidence code
    ''' 3370; the query asks for a single cdVerba because only whether a row exists matters. It is
    ''' called at the end of MostraDadosInstalacao, so it runs only when a settings row was loaded.
    ''' </summary>
    Private Sub Habilita_mskcdGrupoFaltaAfastDeducao13S()

        Dim snpGrupoFaltaAfast As DAORecordset

        On Error GoTo TrataErro

        ' If the query helper reports failure, the method returns at once and the field keeps
        ' whatever visibility it already had; sbbButtonBar_Limpa sets it hidden beforehand.
        If Not supConsultaSQL("Select top 1 cdVerba From VERBAINCIDENCIA Where cdIncidencia = 3370", 0, glbDatabaseEmpresaODBC, snpGrupoFaltaAfast) Then
            Exit Sub
        End If

        If snpGrupoFaltaAfast.EOF Then
            mskcdGrupoFaltaAfastDeducao13S.Visible = False
        Else
            mskcdGrupoFaltaAfastDeducao13S.Visible = True
        End If

        snpGrupoFaltaAfast.Close()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Opens the generic lookup dialog over GRUPOFALTAAFAST. supConsultaTabela takes all its
    ''' settings from the glb* globals set here, and it returns the chosen code in glbItemSelect.
    ''' </summary>
    Sub mskcdGrupoFaltaAfastDeducao13S_ButtonClick()

        On Error GoTo TrataErro

        glbTituloConsulta = "Grupo"
        ' glbCampo and glbNomeColunas list the columns and their headings in the same order,
        ' separated by spaces; glbRetorno names the column whose value comes back as the
        ' selection.
        glbCampo = "cdGrupo dsGrupo"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdGrupo"

        ' nmgrupo is aliased as dsGrupo so the result set has the column names that glbCampo
        ' lists.
        glbSQL = "SELECT cdGrupo, nmgrupo as dsGrupo FROM GRUPOFALTAAFAST "
        glbSQL = glbSQL & " ORDER BY cdGrupo"
        ' An empty glbNomeDatabase together with the company connect string points the lookup at
        ' the company database rather than a named file.
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        supConsultaTabela("", Nothing)

        ' An empty glbItemSelect means the dialog closed with nothing chosen, and the field is
        ' left untouched.
        If glbItemSelect <> "" Then
            mskcdGrupoFaltaAfastDeducao13S.Text = glbItemSelect
            ' The Tab keystroke moves focus off the field as if the user had pressed Tab, so the
            ' field's Leave handler runs and fills in the description.
            SendKeys("{TAB}", False)
            ' glbItemSelect is cleared so a later lookup on another field cannot reuse this
            ' selection.
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The text "0" means no group and clears the description; any other text, including empty
    ''' text, is looked up in GRUPOFALTAAFAST and its NmGrupo is shown.
    ''' </summary>
    Sub mskcdGrupoFaltaAfastDeducao13S_Leave()

        On Error GoTo TrataErro

        If ((mskcdGrupoFaltaAfastDeducao13S.Text = "0")) Then
            mskcdGrupoFaltaAfastDeducao13S.Description = ""
        Else
            mskcdGrupoFaltaAfastDeducao13S.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdGrupoFaltaAfastDeducao13S.Text, "cdGrupo", "NmGrupo", "")
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Ticking the average-payment box makes the average type compulsory. If the type field is
    ''' empty, focus goes back to it, and sbbButtonBar_Grava applies the same rule again before
    ''' saving.
    ''' </summary>
    Sub chkinPgtoMedia13SAdto_Click()

        On Error GoTo TrataErro

        If chkinPgtoMedia13SAdto.Value = 1 Then
            If Not supCampoPreenchido(mskCdTipoMedia) Then
                supVoltaCampo(mskCdTipoMedia)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Cursor handling: the hourglass is set before the lookup and reset on both the chosen and the
    ''' cancelled path. The cancel path returns focus to the average-type field and exits early.
    ''' </summary>
    Public Sub mskcdTipoMedia_ButtonClick()

        On Error GoTo TrataErro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ConsultaTabela("Tipo de Media", "")
        If glbItemSelect <> "" Then
            mskCdTipoMedia.Text = glbItemSelect
            ' The description comes from dsTipoMedia for the chosen cdTipoMedia;
            ' mskcdTipoMedia_Leave looks it up the same way.
            mskCdTipoMedia.Description = BuscaDescricao("TipoMedia", mskCdTipoMedia.Text, "cdTipoMedia", "dsTipoMedia", "")
        Else
            supVoltaCampo(mskCdTipoMedia)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Lists only the discount verbas that may be used as the advance discount. The lookup applies
    ''' the same two rules that mskcdVerbaDesconto_Leave enforces on typed codes.
    ''' </summary>
    Sub mskcdVerbaDesconto_ButtonClick()

        On Error GoTo TrataErro

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Verba"
        glbNomeTabela = "Verba"
        glbCampo = "cdVerba dsVerba"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"

        ' tpCategoria 'D' limits the list to discounts. The NOT IN subquery drops every verba that
        ' appears as cdVerbaDestino in VinculoEmpregaticioVerba, matching the check at the end of
        ' the Leave handler.
        glbSQL = "SELECT cdVerba,dsVerba FROM Verba where tpCategoria = 'D' "
        glbSQL = glbSQL & " and cdVerba not in(Select cdVerbaDestino from VinculoEmpregaticioVerba)"
        glbSQL = glbSQL & " ORDER BY cdVerba"

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        supConsultaTabela("", Nothing)
        supVoltaCampo(mskcdVerbaProvento)
        If glbItemSelect <> "" Then
            mskcdVerbaDesconto.Text = glbItemSelect
            ' Procuraverba with "A" supplies the description; the same call is used when the
            ' stored settings are loaded.
            mskcdVerbaDesconto.Description = Procuraverba(mskcdVerbaDesconto.Text, "A")
            SendKeys("{TAB}", False)
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Validates a typed discount verba in the same order as mskcdVerbaProvento_Leave: base field
    ''' validation, then zero is allowed, then existence, category, and the employment-link
    ''' destination rule. Each rejection shows a message and returns focus to the field.
    ''' </summary>
    Sub mskcdVerbaDesconto_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskcdVerbaDesconto) Then
            Exit Sub
        End If
        ' A zero or empty code means no verba is configured, so the rest of the checks are
        ' skipped. Val("") and Val("0") both give 0.
        If ((Val(mskcdVerbaDesconto.Text) = 0)) Then
            Exit Sub
        End If

        glbSQL = "Select dsAbreviada,TpCategoria from Verba"
        ' Val keeps only the leading number, so text "45" gives where cdVerba = 45, and a code
        ' with trailing non-digits is cut at the first one.
        glbSQL = glbSQL & " where cdVerba = " & Val(mskcdVerbaDesconto.Text)
        ' supCreateRecordset leaves its result in the shared glbSnapShot, which is read and closed
        ' right after; no other call may use glbSnapShot in between.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ecsdbOpenSnapshot, glbPlataforma)

        If Not glbSnapShot.EOF Then
            mskcdVerbaDesconto.Description = CStr(glbSnapShot("DsAbreviada").Value)
            ' Only a row that exists but has a category other than D is rejected here. The
            ' recordset is closed on this path too, before the early exit.
            If glbSnapShot("TpCategoria").Value <> "D" Then
                supSMsgBox("A Categoria da Verba deve ser Desconto.", vbExclamation)
                supVoltaCampo(mskcdVerbaDesconto)
                glbSnapShot.Close()
                Exit Sub
            End If
        End If
        glbSnapShot.Close()

        ' The not-registered test relies on Description being empty. When no Verba row matched,
        ' the description is not assigned above.
        If ((mskcdVerbaDesconto.Description = "")) Then
            supSMsgBox("Verba não cadastrada.", vbExclamation)
            supVoltaCampo(mskcdVerbaDesconto)
            Exit Sub
        End If

        ' BuscaDescricao returns cdVerbaDestino for the row whose cdVerbaDestino equals the typed
        ' code. A returned value equal to the text means the code is some link's destination: text
        ' "120" with a link row whose destination is 120 gets "120" back and is rejected.
        If ((BuscaDescricao("VinculoEmpregaticioVerba", mskcdVerbaDesconto.Text, "cdVerbaDestino", "cdVerbaDestino", "") = mskcdVerbaDesconto.Text)) Then
            supSMsgBox("Verba não pode ser de Destino por Vínculo Empregatício.", vbExclamation)
            supVoltaCampo(mskcdVerbaDesconto)
            Exit Sub
        End If


        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same lookup as mskcdVerbaDesconto_ButtonClick, but limited to category 'P' verbas. The
    ''' result goes to the provento field, and the link-destination exclusion is the same.
    ''' </summary>
    Sub mskcdVerbaProvento_ButtonClick()

        On Error GoTo TrataErro

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Verba"
        glbNomeTabela = "Verba"
        glbCampo = "cdVerba dsVerba"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"

        glbSQL = "SELECT cdVerba,dsVerba FROM Verba where tpCategoria = 'P' "
        glbSQL = glbSQL & " and cdVerba not in(Select cdVerbaDestino from VinculoEmpregaticioVerba)"
        glbSQL = glbSQL & " ORDER BY cdVerba"

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        supConsultaTabela("", Nothing)
        supVoltaCampo(mskcdVerbaProvento)

        If glbItemSelect <> "" Then
            mskcdVerbaProvento.Text = glbItemSelect
            mskcdVerbaProvento.Description = Procuraverba(mskcdVerbaProvento.Text, "A")
            SendKeys("{TAB}", False)
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Mirror of mskcdVerbaDesconto_Leave for the provento field, requiring category P; a zero code
    ''' is again accepted as not configured.
    ''' </summary>
    Sub mskcdVerbaProvento_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskcdVerbaProvento) Then
            Exit Sub
        End If

        If ((Val(mskcdVerbaProvento.Text) = 0)) Then
            Exit Sub
        End If

        glbSQL = "Select dsAbreviada,TpCategoria from Verba"
        glbSQL = glbSQL & " where cdVerba = " & Val(mskcdVerbaProvento.Text)
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ecsdbOpenSnapshot, glbPlataforma)

        If Not glbSnapShot.EOF Then
            mskcdVerbaProvento.Description = CStr(glbSnapShot("DsAbreviada").Value)
            ' A found verba whose category is not P is rejected; the snapshot is closed on this
            ' path before the early exit.
            If glbSnapShot("TpCategoria").Value <> "P" Then
                supSMsgBox("A Categoria da Verba deve ser Provento.", vbExclamation)
                supVoltaCampo(mskcdVerbaProvento)
                glbSnapShot.Close()
                Exit Sub
            End If
        End If
        glbSnapShot.Close()

        If ((mskcdVerbaProvento.Description = "")) Then
            supSMsgBox("Verba não cadastrada.", vbExclamation)
            supVoltaCampo(mskcdVerbaProvento)
            Exit Sub
        End If

        ' Same destination test as for the discount verba: if the lookup echoes the typed code
        ' back, the verba is the destination of some employment link and cannot be used.
        If ((BuscaDescricao("VinculoEmpregaticioVerba", mskcdVerbaProvento.Text, "cdVerbaDestino", "cdVerbaDestino", "") = mskcdVerbaProvento.Text)) Then
            supSMsgBox("Verba não pode ser de Destino por Vínculo Empregatício.", vbExclamation)
            supVoltaCampo(mskcdVerbaProvento)
            Exit Sub
        End If


        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Saves the screen. It first re-runs every field rule, because Leave handlers can be skipped.
    ''' It then opens the Instalacao13Salario table to decide between INSERT (no row yet) and
    ''' UPDATE, checks the Grava permission, and runs the statement between supBeginTrans and
    ''' supCommitTrans. On success it clears and closes the form. Any failed check shows a message,
    ''' returns focus to the offending control and saves nothing.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim snpGrava As DAORecordset

        ' Empty text becomes "0" so that the required-value test on the next line catches both
        ' empty and zero.
        If mskNrDiasMesAquisicao.Text = "" Then
            mskNrDiasMesAquisicao.Text = "0"
        End If

        If mskNrDiasMesAquisicao.Text = "0" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskNrDiasMesAquisicao)
            Exit Sub
        End If

        ' Empty percentage and average-type fields are stored as 0; both are written without
        ' quotes, so they need a numeric value.
        If txtPcLimite.Text = "" Then
            txtPcLimite.Text = "0"
        End If

        If mskCdTipoMedia.Text = "" Then
            mskCdTipoMedia.Text = "0"
        End If

        ' The three limit dates are checked in order adiantamento, anual, final; each must be
        ' present and must parse through FormattedText.
        If mskDtLimite13SAdto.Text = "" Then 'Não apaga
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAdto)
            Exit Sub
        Else
            If Not VB6Methods.IsDate6(mskDtLimite13SAdto.FormattedText) Then
                supSMsgBox("Data Limite 13ºS Adto inválida.", vbExclamation)
                supVoltaCampo(mskDtLimite13SAdto)
                Exit Sub
            End If
        End If

        If mskDtLimite13SAnual.Text = "" Then 'Não apaga
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAnual)
            Exit Sub
        Else
            If Not VB6Methods.IsDate6(mskDtLimite13SAnual.FormattedText) Then
                supSMsgBox("Data Limite 13ºS Anual inválida.", vbExclamation)
                supVoltaCampo(mskDtLimite13SAnual)
                Exit Sub
            End If
        End If

        If mskDtLimite13SFinal.Text = "" Then 'Não apaga
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtLimite13SFinal)
            Exit Sub
        Else
            If Not VB6Methods.IsDate6(mskDtLimite13SFinal.FormattedText) Then
                supSMsgBox("Data Limite 13S Final inválida.", vbExclamation)
                supVoltaCampo(mskDtLimite13SFinal)
                Exit Sub
            End If
        End If

        ' The adiantamento and anual dates must fall in the same year as the payroll reference
        ' date glbDtRef. The final date has no year rule here.
        If Year(CDate(mskDtLimite13SAdto.FormattedText)) <> Year(CDate(glbDtRef)) Then
            supSMsgBox("Ano da Data Limite 13ºS Adto deve ser igual da Folha.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAdto)
            Exit Sub
        End If

        If Year(CDate(mskDtLimite13SAnual.FormattedText)) <> Year(VB6Methods.CDate6(glbDtRef)) Then
            supSMsgBox("Ano da Data Limite 13ºS Anual deve ser igual da Folha.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAnual)
            Exit Sub
        End If

        ' Both dates are reformatted as yyyy/mm/dd text before comparing. With zero-padded year,
        ' month and day in that order, string order equals date order, so this enforces anual >=
        ' adiantamento.
        If VB6Methods.Format6(mskDtLimite13SAnual.FormattedText, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(mskDtLimite13SAdto.FormattedText, "yyyy/mm/dd", 0, 0) Then
            supSMsgBox("Data Limite 13ºS Anual deve ser >= que Data Limite Adto.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAnual)
            Exit Sub
        End If

        ' Same rule as chkinPgtoMedia13SAdto_Click: with average payment on, the average type
        ' cannot stay 0.
        If chkinPgtoMedia13SAdto.Value = 1 Then
            If mskCdTipoMedia.Text = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdTipoMedia)
                Exit Sub
            End If
        End If

        ' The nested Else chain checks the three discount-option groups one after another. If a
        ' group has neither of the two tested buttons selected, the message is shown, focus moves
        ' there, and the sub ends through the End If chain without saving.
        If ((optinDescValor13sAdto.Value = False And optinDescPerc13sAdto.Value = False)) Then
            supSMsgBox("Falta Informar Opção de Desconto da Parcela Anterior.", vbExclamation)
            supVoltaCampo(optinDescValor13sAdto)
        Else
            If ((optinDescValor13sAnual.Value = False And optInDescPerc13sAnual.Value = False)) Then
                supSMsgBox("Falta Informar Opção de Desconto da Parcela Anterior.", vbExclamation)
                supVoltaCampo(optinDescValor13sAnual)
            Else
                If ((optinDeduzValor13sFinal.Value = False And optinDeduzPerc13sFinal.Value = False)) Then
                    supSMsgBox("Falta Informar Opção de Desconto da Parcela Anterior.", vbExclamation)
                    supVoltaCampo(optinDeduzValor13sFinal)
                Else
                    ' Not passing the 13th salary through the payroll excludes paying it through
                    ' the adiantamento or anual payroll; each conflicting box is reported
                    ' separately.
                    If chkinNaoTransita13Folha.Value = 1 Then
                        If chkInPagaFolhaAdto.Value = 1 Then
                            supSMsgBox("Opção de pagamento inválida quando existir também a opção de não transitar o 13° Salário na Folha.", vbExclamation)
                            supVoltaCampo(chkInPagaFolhaAdto)
                            Exit Sub
                        Else
                            If chkPagaFolhaAnual.Value = 1 Then
                                supSMsgBox("Opção de pagamento inválida quando existir também a opção de não transitar o 13° Salário na Folha.", vbExclamation)
                                supVoltaCampo(chkPagaFolhaAnual)
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Provento and discount verbas go together: if either code is above zero, the
                    ' other must pass supCampoPreenchido or the save stops. Both at 0 is accepted.
                    If Val(mskcdVerbaProvento.Text) > 0 Then
                        If Not supCampoPreenchido(mskcdVerbaDesconto) Then
                            Exit Sub
                        End If
                    End If

                    If Val(mskcdVerbaDesconto.Text) > 0 Then
                        If Not supCampoPreenchido(mskcdVerbaProvento) Then
                            Exit Sub
                        End If
                    End If

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    ' Error trapping starts only here, so TrataErro below handles failures of the
                    ' database steps and not of the checks above.
                    On Error GoTo TrataErro

                    ' Passing the table name instead of a SELECT opens the whole settings table;
                    ' whether it is at EOF decides between INSERT and UPDATE.
                    glbSQL = "Instalacao13Salario"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ecsdbOpenSnapshot, glbPlataforma, snpGrava) Then
                        GoTo TrataErro
                    End If

                    ' The permission check for the Grava button of this menu comes after the table
                    ' read and before the transaction starts, so a refused user never opens a
                    ' transaction.
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                        Exit Sub
                    End If

                    ' The INSERT or UPDATE is executed inside this transaction and committed only
                    ' after supCreateRecordset succeeds.
                    supBeginTrans()

                    If ((snpGrava.EOF)) Then
                        ' The column list and the VALUES list below must stay in the same order,
                        ' 24 entries each. A column added here needs its value appended at the
                        ' same position further down.
                        glbSQL = "INSERT INTO Instalacao13Salario ("
                        glbSQL = glbSQL & "NrDiasMesAquisicao, "
                        glbSQL = glbSQL & "PcLimite, "
                        glbSQL = glbSQL & "CdTipoMedia, "
                        glbSQL = glbSQL & " InNaoTransita13Folha, "
                        glbSQL = glbSQL & "DtLimite13SAdto, "
                        glbSQL = glbSQL & "InPagaAdtoAnterior, "
                        glbSQL = glbSQL & "InPagaMedia13SAdto, "
                        glbSQL = glbSQL & "InPagaFolhaAdto, "
                        glbSQL = glbSQL & "inDescAnt13sAdto, "
                        glbSQL = glbSQL & "DtLimite13SAnual, "
                        glbSQL = glbSQL & "InPagaMediaAnual, "
                        glbSQL = glbSQL & "InPagaFolhaAnual, "
                        glbSQL = glbSQL & "inDescAnt13sAnual, "
                        glbSQL = glbSQL & "DtLimite13SFinal, "
                        glbSQL = glbSQL & "InPagaDif13S, "
                        glbSQL = glbSQL & "InPagaMediaFinal, "
                        glbSQL = glbSQL & "InPagaDifMedia, "
                        glbSQL = glbSQL & "InPagaFolhaFinal, "
                        glbSQL = glbSQL & "inDescAnt13sFinal, "
                        glbSQL = glbSQL & "InMes30Dias,"
                        glbSQL = glbSQL & "inMesFev30Dias,"
                        glbSQL = glbSQL & "cdVerbaAdtoProvento,"
                        glbSQL = glbSQL & "cdVerbaAdtoDesconto,"
                        glbSQL = glbSQL & "cdGrupoFaltaAfastDeducao13S)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Val(mskNrDiasMesAquisicao.Text)
                        ' supConverteNumeroFormatoAmericano is applied to the percentage, which
                        ' may contain a decimal part. The other numeric fields go through Val and
                        ' are plain whole numbers.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtPcLimite.Text)
                        glbSQL = glbSQL & ", " & Val(mskCdTipoMedia.Text)

                        ' Concatenating a Boolean writes the literal True or False into the SQL
                        ' text; the UPDATE branch produces the same words from (Value = 1).
                        If chkinNaoTransita13Folha.Value = 1 Then
                            glbSQL = glbSQL & ", " & True
                        Else
                            glbSQL = glbSQL & ", " & False
                        End If

                        ' Dates are written as #mm/dd/yyyy# literals, month first, whatever order
                        ' FormattedText shows them in.
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtLimite13SAdto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                        ' Check boxes map to the text flags "S" (ticked, Value 1) or "N";
                        ' MostraDadosInstalacao treats only "S" as ticked when reading back.
                        If chkInPagaAdtoAnterior.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        If chkinPgtoMedia13SAdto.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        If chkInPagaFolhaAdto.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        ' Discount-option encoding shared with MostraDadosInstalacao: Desc valor
                        ' gives D, Desc percentual gives P, Deduz valor gives X, Deduz percentual
                        ' gives Y. The first selected button in this order decides the letter.
                        If optinDescValor13sAdto.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("D") & """"
                        ElseIf optinDescPerc13sAdto.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """"
                        ElseIf optinDeduzValor13sAdto.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("X") & """"
                        ElseIf optinDeduzPerc13sAdto.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("Y") & """"
                        End If

                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtLimite13SAnual.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                        If chkinPagaMediaAnual.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        If chkPagaFolhaAnual.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        If optinDescValor13sAnual.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("D") & """"
                        ElseIf optInDescPerc13sAnual.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """"
                        ElseIf optinDeduzValor13sAnual.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("X") & """"
                        ElseIf optinDeduzPerc13sAnual.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("Y") & """"
                        End If

                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtLimite13SFinal.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                        If chkPagaDiferenca13S.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        ' One check box supplies two columns: InPagaMediaFinal and InPagaDifMedia
                        ' always receive the same S or N.
                        If chkPagaMediaFinal.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        If chkPagaFolhaFinal.Value = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        End If

                        If optinDescValor13sFinal.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("D") & """"
                        ElseIf optinDescPerc13sFinal.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """"
                        ElseIf optinDeduzValor13sFinal.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("X") & """"
                        ElseIf optinDeduzPerc13sFinal.Value = True Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("Y") & """"
                        End If

                        If chkInMes30Dias.Value = 1 Then
                            glbSQL = glbSQL & ", " & True
                        Else
                            glbSQL = glbSQL & ", " & False
                        End If

                        If chkinMesFev30Dias.Value = 1 Then
                            glbSQL = glbSQL & ", " & True
                        Else
                            glbSQL = glbSQL & ", " & False
                        End If


                        ' The two verba codes and the absence group are written through Val, so an
                        ' empty or hidden field stores 0.
                        glbSQL = glbSQL & ", " & Val(mskcdVerbaProvento.Text)
                        glbSQL = glbSQL & ", " & Val(mskcdVerbaDesconto.Text)
                        glbSQL = glbSQL & ", " & Val(mskcdGrupoFaltaAfastDeducao13S.Text)
                        glbSQL = glbSQL & ")"

                    Else

                        ' The UPDATE has no WHERE clause, so it sets these values on every row of
                        ' the table; Leitura only ever shows the first row.
                        glbSQL = "UPDATE Instalacao13Salario SET "
                        glbSQL = glbSQL & "NrDiasMesAquisicao = " & Val(mskNrDiasMesAquisicao.Text)
                        glbSQL = glbSQL & ", PcLimite = " & supConverteNumeroFormatoAmericano(txtPcLimite.Text)
                        glbSQL = glbSQL & ", CdTipoMedia = " & Val(mskCdTipoMedia.Text)
                        ' (Value = 1) turns into the text True or False when concatenated, the
                        ' same values the INSERT branch writes.
                        glbSQL = glbSQL & ", InNaoTransita13Folha =" & (chkinNaoTransita13Folha.Value = 1)
                        glbSQL = glbSQL & ", DtLimite13SAdto = #" & VB6Methods.Format6(mskDtLimite13SAdto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                        If chkInPagaAdtoAnterior.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaAdtoAnterior = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaAdtoAnterior = """ & supDuplicaAspas("N") & """"
                        End If

                        If chkinPgtoMedia13SAdto.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaMedia13SAdto = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaMedia13SAdto = """ & supDuplicaAspas("N") & """"
                        End If

                        If chkInPagaFolhaAdto.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaFolhaAdto = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaFolhaAdto = """ & supDuplicaAspas("N") & """"
                        End If

                        If optinDescValor13sAdto.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAdto = """ & supDuplicaAspas("D") & """"
                        ElseIf optinDescPerc13sAdto.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAdto = """ & supDuplicaAspas("P") & """"
                        ElseIf optinDeduzValor13sAdto.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAdto = """ & supDuplicaAspas("X") & """"
                        ElseIf optinDeduzPerc13sAdto.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAdto = """ & supDuplicaAspas("Y") & """"
                        End If

                        glbSQL = glbSQL & ", DtLimite13SAnual = #" & VB6Methods.Format6(mskDtLimite13SAnual.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                        If chkinPagaMediaAnual.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaMediaAnual = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaMediaAnual = """ & supDuplicaAspas("N") & """"
                        End If

                        If chkPagaFolhaAnual.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaFolhaAnual = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaFolhaAnual = """ & supDuplicaAspas("N") & """"
                        End If

                        If optinDescValor13sAnual.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAnual = """ & supDuplicaAspas("D") & """"
                        ElseIf optInDescPerc13sAnual.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAnual = """ & supDuplicaAspas("P") & """"
                        ElseIf optinDeduzValor13sAnual.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAnual = """ & supDuplicaAspas("X") & """"
                        ElseIf optinDeduzPerc13sAnual.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sAnual = """ & supDuplicaAspas("Y") & """"
                        End If

                        glbSQL = glbSQL & ", DtLimite13SFinal = #" & VB6Methods.Format6(mskDtLimite13SFinal.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                        If chkPagaDiferenca13S.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaDif13S = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaDif13S = """ & supDuplicaAspas("N") & """"
                        End If

                        If chkPagaMediaFinal.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaMediaFinal = """ & supDuplicaAspas("S") & """"
                            glbSQL = glbSQL & ", InPagaDifMedia = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaMediaFinal = """ & supDuplicaAspas("N") & """"
                            glbSQL = glbSQL & ", InPagaDifMedia = """ & supDuplicaAspas("N") & """"
                        End If

                        If chkPagaFolhaFinal.Value = 1 Then
                            glbSQL = glbSQL & ", InPagaFolhaFinal = """ & supDuplicaAspas("S") & """"
                        Else
                            glbSQL = glbSQL & ", InPagaFolhaFinal = """ & supDuplicaAspas("N") & """"
                        End If

                        If optinDescValor13sFinal.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sFinal = """ & supDuplicaAspas("D") & """"
                        ElseIf optinDescPerc13sFinal.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sFinal = """ & supDuplicaAspas("P") & """"
                        ElseIf optinDeduzValor13sFinal.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sFinal = """ & supDuplicaAspas("X") & """"
                        ElseIf optinDeduzPerc13sFinal.Value = True Then
                            glbSQL = glbSQL & ", inDescAnt13sFinal = """ & supDuplicaAspas("Y") & """"
                        End If

                        glbSQL = glbSQL & ", InMes30Dias =" & (chkInMes30Dias.Value = 1)
                        glbSQL = glbSQL & ", InMesFev30Dias =" & (chkinMesFev30Dias.Value = 1)
                        glbSQL = glbSQL & ", cdVerbaAdtoProvento = " & Val(mskcdVerbaProvento.Text)
                        glbSQL = glbSQL & ", cdVerbaAdtoDesconto = " & Val(mskcdVerbaDesconto.Text)
                        glbSQL = glbSQL & ", cdGrupoFaltaAfastDeducao13S = " & Val(mskcdGrupoFaltaAfastDeducao13S.Text)

                    End If

                    ' The same helper that opens recordsets executes the finished INSERT or UPDATE
                    ' text; a False return is sent to TrataErro before the commit.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ecsdbOpenTable, glbPlataforma) Then
                        GoTo TrataErro
                    End If

                    ' After the commit, the settings recordset is closed, the form is cleared and
                    ' the Grava button is disabled before the form closes, so nothing can be saved
                    ' a second time.
                    supCommitTrans()

                    snpGrava.Close()

                    supLimpaForm(Form)

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    sbbButtonBar.Buttons("Grava").Enabled = False

                    supFechaForm()
                    Exit Sub

                    '** Inicio da Rotina de Tratamento de Erros

TrataErro:

                    ' supVerificaErro chooses the recovery. 1 runs Resume, which retries the
                    ' statement that failed. 2 leaves the Select, so the form is cleared and the
                    ' cursor restored. Any other value exits at once.
                    Select Case supVerificaErro(Err)
                        Case 1
                            Resume
                        Case 2
                        Case Else
                            Exit Sub
                    End Select

                    '** Fim da Rotina de Tratamento de Erros

                    supLimpaForm(Form)

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the screen. After the generic clear, the three discount-option groups get their
    ''' default buttons and the absence-group field is hidden. Leitura then reloads the stored row,
    ''' overwriting those defaults and visibility when a row exists, before focus returns to the
    ''' first field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo TrataErro

        ' LimpaFormNovo expects a VB6Form, so the ISUForm held by the controller is cast.
        LimpaFormNovo(CType(Form, VB6Form))

        optinDescValor13sAdto.Value = True
        optinDescValor13sAnual.Value = True
        optinDeduzValor13sFinal.Value = True

        mskcdGrupoFaltaAfastDeducao13S.Visible = False

        Leitura()

        ' The caption is set again after the clear, and focus is placed on the days field, the
        ' first value sbbButtonBar_Grava requires.
        mskNrDiasMesAquisicao.Caption = "Número de dias a serem trabalhados no mês para Aquisição de Avos"
        supVoltaCampo(mskNrDiasMesAquisicao)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Applies the standard form settings, then fills the controls from the stored settings with
    ''' the hourglass showing during the read.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo TrataErro

        ajustaPropriedadesPadrao(CType(Form, VB6Form))

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Leitura()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Loads the stored settings into the controls. When the table is empty the controls keep their
    ''' current values, which after a clear are the defaults.
    ''' </summary>
    Private Sub Leitura()
        Dim snpInstalacao13Salario As DAORecordset

        ' glbSQL holds just the table name; supCreateRecordset returns the table's rows in the
        ' recordset passed as its last argument.
        glbSQL = "Instalacao13Salario"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ecsdbOpenSnapshot, glbPlataforma, snpInstalacao13Salario) Then
            Exit Sub
        End If

        If Not snpInstalacao13Salario.EOF Then
            MostraDadosInstalacao(snpInstalacao13Salario)
        End If

        ' This description is filled even when no row was found, so it always matches whatever
        ' average-type code the field holds.
        mskCdTipoMedia.Description = BuscaDescricao("TipoMedia", mskCdTipoMedia.Text, "cdTipoMedia", "dsTipoMedia", "")

        snpInstalacao13Salario.Close()

    End Sub

    ''' <summary>
    ''' Copies one settings row into the controls, the reverse of the value encoding in
    ''' sbbButtonBar_Grava. Boolean columns become check values 1 or 0, S/N flags become 1 only for
    ''' "S", and the D/P/X/Y letters select option buttons. Verba and group descriptions are looked
    ''' up again from their codes.
    ''' </summary>
    Private Sub MostraDadosInstalacao(ByVal snpInstalacao13Salario As DAORecordset)

        mskNrDiasMesAquisicao.Text = snpInstalacao13Salario("NrDiasMesAquisicao").Value
        txtPcLimite.Text = snpInstalacao13Salario("PcLimite").Value
        mskCdTipoMedia.Text = snpInstalacao13Salario("CdTipoMedia").Value
        ' These three columns are compared with True because sbbButtonBar_Grava writes them as
        ' Boolean literals, not as S/N text.
        chkinNaoTransita13Folha.Value = If(snpInstalacao13Salario("inNaoTransita13Folha").Value = True, 1, 0)
        chkInMes30Dias.Value = If(snpInstalacao13Salario("InMes30Dias").Value = True, 1, 0)
        chkinMesFev30Dias.Value = If(snpInstalacao13Salario("InMesFev30Dias").Value = True, 1, 0)

        ' A null or empty date is skipped so the mask keeps its current content instead of
        ' receiving an empty value.
        If Not IsNullOrEmpty(snpInstalacao13Salario("DtLimite13sAdto").Value) Then
            mskDtLimite13SAdto.Text = snpInstalacao13Salario("DtLimite13sAdto").Value
        End If

        If snpInstalacao13Salario("InPagaAdtoAnterior").Value = "S" Then
            chkInPagaAdtoAnterior.Value = 1
        Else
            chkInPagaAdtoAnterior.Value = 0
        End If

        If snpInstalacao13Salario("InPagaMedia13SAdto").Value = "S" Then
            chkinPgtoMedia13SAdto.Value = 1
        Else
            chkinPgtoMedia13SAdto.Value = 0
        End If

        If snpInstalacao13Salario("InPagaFolhaAdto").Value = "S" Then
            chkInPagaFolhaAdto.Value = 1
        Else
            chkInPagaFolhaAdto.Value = 0
        End If

        ' The value button is selected first as the default. If the stored letter is none of D, P,
        ' X or Y, the group ends with that button selected.
        optinDescValor13sAdto.Value = True
        If snpInstalacao13Salario("inDescAnt13sAdto").Value = "D" Then
            optinDescValor13sAdto.Value = True
        ElseIf snpInstalacao13Salario("inDescAnt13sAdto").Value = "P" Then
            optinDescPerc13sAdto.Value = True
        ElseIf snpInstalacao13Salario("inDescAnt13sAdto").Value = "X" Then
            optinDeduzValor13sAdto.Value = True
        ElseIf snpInstalacao13Salario("inDescAnt13sAdto").Value = "Y" Then
            optinDeduzPerc13sAdto.Value = True
        End If

        If Not IsNullOrEmpty(snpInstalacao13Salario("DtLimite13sAnual").Value) Then
            mskDtLimite13SAnual.Text = snpInstalacao13Salario("DtLimite13sAnual").Value
        End If

        If snpInstalacao13Salario("InPagaMediaAnual").Value = "S" Then
            chkinPagaMediaAnual.Value = 1
        Else
            chkinPagaMediaAnual.Value = 0
        End If

        If snpInstalacao13Salario("InPagaFolhaAnual").Value = "S" Then
            chkPagaFolhaAnual.Value = 1
        Else
            chkPagaFolhaAnual.Value = 0
        End If

        optinDescValor13sAnual.Value = True
        If snpInstalacao13Salario("InDescAnt13sAnual").Value = "D" Then
            optinDescValor13sAnual.Value = True
        ElseIf snpInstalacao13Salario("InDescAnt13sAnual").Value = "P" Then
            optInDescPerc13sAnual.Value = True
        ElseIf snpInstalacao13Salario("InDescAnt13sAnual").Value = "X" Then
            optinDeduzValor13sAnual.Value = True
        ElseIf snpInstalacao13Salario("InDescAnt13sAnual").Value = "Y" Then
            optinDeduzPerc13sAnual.Value = True
        End If

        If Not IsNullOrEmpty(snpInstalacao13Salario("DtLimite13SFinal").Value) Then
            mskDtLimite13SFinal.Text = snpInstalacao13Salario("DtLimite13SFinal").Value
        End If

        If snpInstalacao13Salario("InPagaDif13S").Value = "S" Then
            chkPagaDiferenca13S.Value = 1
        Else
            chkPagaDiferenca13S.Value = 0
        End If

        If snpInstalacao13Salario("InPagaMediaFinal").Value = "S" Then
            chkPagaMediaFinal.Value = 1
        Else
            chkPagaMediaFinal.Value = 0
        End If
        ' The final-payroll box is forced on and disabled, then its stored S/N value replaces the
        ' forced tick; the user cannot change it either way.
        chkPagaFolhaFinal.Value = 1
        chkPagaFolhaFinal.Enabled = False
        If snpInstalacao13Salario("InPagaFolhaFinal").Value = "S" Then
            chkPagaFolhaFinal.Value = 1
        Else
            chkPagaFolhaFinal.Value = 0
        End If

        optinDescValor13sFinal.Value = True
        If snpInstalacao13Salario("inDescAnt13sFinal").Value = "D" Then
            optinDescValor13sFinal.Value = True
        ElseIf snpInstalacao13Salario("inDescAnt13sFinal").Value = "P" Then
            optinDescPerc13sFinal.Value = True
        ElseIf snpInstalacao13Salario("inDescAnt13sFinal").Value = "X" Then
            optinDeduzValor13sFinal.Value = True
        ElseIf snpInstalacao13Salario("inDescAnt13sFinal").Value = "Y" Then
            optinDeduzPerc13sFinal.Value = True
        End If

        ' Each Description is filled through Procuraverba or BuscaDescricao directly, because
        ' setting Text here does not go through the Leave handlers.
        mskcdVerbaProvento.Text = snpInstalacao13Salario("cdVerbaAdtoProvento").Value
        mskcdVerbaProvento.Description = Procuraverba(mskcdVerbaProvento.Text, "A")

        mskcdVerbaDesconto.Text = snpInstalacao13Salario("cdVerbaAdtoDesconto").Value
        mskcdVerbaDesconto.Description = Procuraverba(mskcdVerbaDesconto.Text, "A")

        mskcdGrupoFaltaAfastDeducao13S.Text = snpInstalacao13Salario("cdGrupoFaltaAfastDeducao13S").Value
        mskcdGrupoFaltaAfastDeducao13S.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdGrupoFaltaAfastDeducao13S.Text, "cdGrupo", "NmGrupo", "")

        ' Runs last, after the group code is loaded, to decide whether the group field is shown.
        Habilita_mskcdGrupoFaltaAfastDeducao13S()

    End Sub

    ''' <summary>
    ''' Refreshes the average-type description, then validates the code unless focus moved to one of
    ''' four listed controls: the days field, the two 30-day boxes or the average-payment box.
    ''' Moving there skips the required and exists checks for now, and sbbButtonBar_Grava enforces
    ''' the required rule when saving.
    ''' </summary>
    Public Sub mskcdTipoMedia_Leave()

        On Error GoTo TrataErro

        mskCdTipoMedia.Description = BuscaDescricao("TipoMedia", mskCdTipoMedia.Text, "cdTipoMedia", "dsTipoMedia", "")

        If Form.ActiveControl6 Is mskNrDiasMesAquisicao Then
            Exit Sub
        ElseIf Form.ActiveControl6 Is chkInMes30Dias Then
            Exit Sub
        ElseIf Form.ActiveControl6 Is chkinMesFev30Dias Then
            Exit Sub
        ElseIf Form.ActiveControl6 Is chkinPgtoMedia13SAdto Then
            Exit Sub
        End If

        If Not supValidaCampo(mskCdTipoMedia) Then
            Exit Sub
        End If

        ' Empty becomes "0", the value sbbButtonBar_Grava and the required-value check both treat
        ' as no average type.
        If mskCdTipoMedia.Text = "" Then
            mskCdTipoMedia.Text = "0"
        End If

        If chkinPgtoMedia13SAdto.Value = 1 Then
            If Not supCampoPreenchido(mskCdTipoMedia) Then
                supVoltaCampo(mskCdTipoMedia)
                Exit Sub
            End If
        End If

        'Verifica se o tipo de Media é valido (Existe)
        If ((Val(mskCdTipoMedia.Text) = 0)) Then
        Else

            ' A non-zero code must exist; BuscaTipoMedia returns an empty string for an unknown
            ' code. A zero code skips this check because the Then branch above is empty.
            If ((BuscaTipoMedia(mskCdTipoMedia.Text) = "")) Then
                supSMsgBox("Tipo de Média não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdTipoMedia)
            End If

        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Requires a valid adiantamento limit date in the same year as the payroll reference date.
    ''' Each failed step shows its message and returns focus to the field.
    ''' </summary>
    Public Sub mskDtLimite13SAdto_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskDtLimite13SAdto) Then
            Exit Sub
        End If

        If mskDtLimite13SAdto.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAdto)
            Exit Sub
        End If

        If Not VB6Methods.IsDate6(mskDtLimite13SAdto.FormattedText) Then
            supSMsgBox("Data inválida.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAdto)
            Exit Sub
        End If

        ' Both years go through the same CDate6 conversion, so the comparison is true exactly when
        ' the two years differ.
        If VB6Methods.CDate6(Year(CDate(mskDtLimite13SAdto.FormattedText))) <> VB6Methods.CDate6(Year(CDate(glbDtRef))) Then
            supSMsgBox("O ano da Data de Limite para pagamento do 13º Salário Adiantamento deve ser igual ao da Folha.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAdto)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The anual limit date must not be earlier than the payroll reference date glbDtRef and its
    ''' year must not be later than glbDtRef's year, so it falls between the reference date and the
    ''' end of that year. sbbButtonBar_Grava additionally requires it to be on or after the
    ''' adiantamento date.
    ''' </summary>
    Public Sub mskDtLimite13SAnual_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskDtLimite13SAnual) Then
            Exit Sub
        End If

        If mskDtLimite13SAnual.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAnual)
            Exit Sub
        End If

        If Not VB6Methods.IsDate6(mskDtLimite13SAnual.FormattedText) Then
            supSMsgBox("Data inválida.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAnual)
            Exit Sub
        End If

        'O código não deve aceitar data menor que a data da folha.
        If VB6Methods.CDate6(mskDtLimite13SAnual.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
            supSMsgBox("A Data de Limite para pagamento do 13º Salário Anual não pode ser menor que a Data da Folha.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAnual)
            Exit Sub
        End If

        'O código não deve aceitar ano maior que a data da folha.
        If Year(CDate(mskDtLimite13SAnual.FormattedText)) > Year(CDate(glbDtRef)) Then
            supSMsgBox("O ano da Data de Limite para pagamento do 13º Salário Anual não pode ser maior que o ano da Folha.", vbExclamation)
            supVoltaCampo(mskDtLimite13SAnual)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The final limit date must be present, parse as a date and not be earlier than the payroll
    ''' reference date; no year limit applies to it.
    ''' </summary>
    Public Sub mskDtLimite13SFinal_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskDtLimite13SFinal) Then
            Exit Sub
        End If

        If mskDtLimite13SFinal.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtLimite13SFinal)
            Exit Sub
        End If

        If Not VB6Methods.IsDate6(mskDtLimite13SFinal.FormattedText) Then
            supSMsgBox("Data inválida.", vbExclamation)
            supVoltaCampo(mskDtLimite13SFinal)
            Exit Sub
        End If

        ' CDate6 turns both sides into dates, so the comparison is chronological and not textual.
        If VB6Methods.CDate6(mskDtLimite13SFinal.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
            supSMsgBox("A Data de Limite para pagamento do 13º Salário Adiantamento não pode ser menor que a Data da Folha.", vbExclamation)
            supVoltaCampo(mskDtLimite13SFinal)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The days-for-acquisition value is compulsory and cannot be zero; empty text becomes "0"
    ''' first so the same test covers both cases.
    ''' </summary>
    Public Sub mskNrDiasMesAquisicao_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(mskNrDiasMesAquisicao) Then
            Exit Sub
        End If

        ' Val("") would already give 0. Writing "0" into the field keeps its text consistent with
        ' what sbbButtonBar_Grava tests, which compares the text with "0".
        If mskNrDiasMesAquisicao.Text = "" Then
            mskNrDiasMesAquisicao.Text = "0"
        End If

        If Val(mskNrDiasMesAquisicao.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskNrDiasMesAquisicao)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Limits the percentage to 100. "150" is rejected and "100" is accepted. Empty text becomes
    ''' "0", which sbbButtonBar_Grava also stores when the field is empty.
    ''' </summary>
    Public Sub txtPcLimite_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(txtPcLimite) Then
            Exit Sub
        End If

        If txtPcLimite.Text = "" Then
            txtPcLimite.Text = "0"
        End If

        ' The message echoes the value as formatted by the mask, trimmed, so the user sees the
        ' rejected number.
        If Val(txtPcLimite.Text) > 100 Then
            supSMsgBox("Percentual não pode ser maior que 100 (" & Trim(txtPcLimite.FormattedText) & ").", vbExclamation)
            supVoltaCampo(txtPcLimite)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

#End Region

#Region "Declarações Públicas"

    ''' <summary>
    ''' Screen controls used by the handlers above; ISUMask fields carry both the typed code (Text)
    ''' and a looked-up caption (Description).
    ''' </summary>
    Public WithEvents mskcdGrupoFaltaAfastDeducao13S As ISUMask
    Public WithEvents chkinPgtoMedia13SAdto As ISUCheckBox
    Public WithEvents mskCdTipoMedia As ISUMask
    Public WithEvents mskcdVerbaDesconto As ISUMask
    Public WithEvents mskcdVerbaProvento As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskNrDiasMesAquisicao As ISUMask
    Public WithEvents txtPcLimite As ISUMask
    Public WithEvents mskDtLimite13SAdto As ISUMask
    Public WithEvents mskDtLimite13SAnual As ISUMask
    Public WithEvents mskDtLimite13SFinal As ISUMask
    ''' <summary>
    ''' The option buttons form three groups of four, one per installment: adiantamento, anual and
    ''' final. Each group has Desc valor, Desc percentual, Deduz valor and Deduz percentual, stored
    ''' as the letters D, P, X and Y.
    ''' </summary>
    Public WithEvents optinDescValor13sAdto As ISUOptionButton
    Public WithEvents optinDescPerc13sAdto As ISUOptionButton
    Public WithEvents optInDescPerc13sAnual As ISUOptionButton
    Public WithEvents optinDescValor13sAnual As ISUOptionButton
    Public WithEvents optinDeduzPerc13sFinal As ISUOptionButton
    Public WithEvents optinDeduzValor13sFinal As ISUOptionButton
    Public WithEvents chkinNaoTransita13Folha As ISUCheckBox
    Public WithEvents chkInPagaFolhaAdto As ISUCheckBox
    Public WithEvents chkPagaFolhaAnual As ISUCheckBox
    Public WithEvents chkPagaFolhaFinal As ISUCheckBox
    Public WithEvents chkInPagaAdtoAnterior As ISUCheckBox
    Public WithEvents optinDeduzValor13sAdto As ISUOptionButton
    Public WithEvents optinDeduzPerc13sAdto As ISUOptionButton
    Public WithEvents chkinPagaMediaAnual As ISUCheckBox
    Public WithEvents optinDeduzValor13sAnual As ISUOptionButton
    Public WithEvents optinDeduzPerc13sAnual As ISUOptionButton
    Public WithEvents chkPagaDiferenca13S As ISUCheckBox
    Public WithEvents chkPagaMediaFinal As ISUCheckBox
    Public WithEvents optinDescValor13sFinal As ISUOptionButton
    Public WithEvents optinDescPerc13sFinal As ISUOptionButton
    Public WithEvents chkInMes30Dias As ISUCheckBox
    Public WithEvents chkinMesFev30Dias As ISUCheckBox

#End Region

    ''' <summary>
    ''' The form is handed to SUControlador's constructor; the handlers reach it later through Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
