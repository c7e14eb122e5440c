' Edits, for one monthly competência at a time, a TCMG_COMPETENCIA record and its three child
' lists of verbas: remuneration, discounts and deductions over the ceiling. The record holds the
' ceiling value, a justification, a law number and a publication date. Leaving the competência
' field runs Leitura, which loads the record through CarregaCompetencia, copies the previous
' month, or seeds default verbas, and then fills the grids through GradeCarrega. The remuneration
' and discount grids are mirrored by containers that keep the full unfiltered list, so the filter
' combos can narrow a grid without losing edits. Saving writes the header row and then rewrites
' every child row inside one transaction. glfCompetencia holds the last loaded record; the edit
' handlers compare against it to decide when a justification becomes mandatory.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Most handlers here are plain Subs named control_event; only the three CellValidate handlers
''' carry a Handles clause.
''' </summary>
Public Class clrTCMGVerbas
    Inherits SUControlador
    ''' <summary>
    ''' Snapshot of the TCMG_COMPETENCIA row last read by CarregaCompetencia. Its ID keys every
    ''' child-table insert and delete. Its vlTeto, dtPublicacaoLei and numeroLei are the baselines
    ''' that edits are compared against to enable the justification field. LimpaForm zeroes ID,
    ''' date, ceiling and justification.
    ''' </summary>
    Private glfCompetencia As typCompetencia
    ''' <summary>
    ''' Set to True when Leitura starts and back to False once the grids are filled; Form_Load also
    ''' resets it.
    ''' </summary>
    Private Lendo As Boolean

#Region "Propriedades Privadas"

#Region "Grade Remunerações"
    ''' <summary>
    ''' Grid binding for trgRemuneracao. Its Dados holds the rows on screen, which are only a subset
    ''' while a remuneration type filter is active. GradeInicializa recreates the object.
    ''' </summary>
    Private WithEvents glfGridRemuneracao As clsGridData
    ''' <summary>
    ''' Full unfiltered copy of the remuneration rows. The filter handler reloads the grid from it,
    ''' type edits write through to it, and GravaGrades inserts from it, so this container, not the
    ''' grid, is what gets saved.
    ''' </summary>
    Private ctnRemuneracao As clsContainer
#End Region

#Region "Grade Descontos"
    ''' <summary>
    ''' Grid binding for trgDescontos. It behaves like the remuneration binding: Dados can be a
    ''' filtered subset of ctnDesconto.
    ''' </summary>
    Private WithEvents glfGridDescontos As clsGridData
    ''' <summary>
    ''' Full unfiltered list of discount rows. The discount filter, CellValidate, RowDelete and
    ''' GravaGrades all use it as the saved list.
    ''' </summary>
    Private ctnDesconto As clsContainer
#End Region

#Region "Grade Deduções sobre o Teto Remuneratório"
    ''' <summary>
    ''' The deductions grid has no filter and no mirror container, so its duplicate check and
    ''' GravaGrades read its Dados directly.
    ''' </summary>
    Private WithEvents glfGridDeducoesTetoRemun As clsGridData
#End Region


#End Region

#Region "Controles"
    Public WithEvents mskdtCompetencia As ISUMask
    Public WithEvents mskvlTetoRemuneratorio As ISUMask
    Public WithEvents mskdsJustificativa As ISUMask
    Public WithEvents mskNumeroLei As ISUMask
    Public WithEvents mskDtPublicacaoLei As ISUMask
    Public WithEvents cboFiltroRemuneracao As ISUComboBox
    Public WithEvents trgRemuneracao As ISUGrid
    Public WithEvents cboFiltroDescontos As ISUComboBox
    Public WithEvents trgDescontos As ISUGrid
    Public WithEvents SSTabVerbas As ISUSSTab
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgDeducoesTetoRemun As ISUGrid
#End Region

    ''' <summary>
    ''' Only forwards the form to SUControlador. Form_Load must run before any other handler,
    ''' because LimpaForm creates the grid objects and combo contents that the handlers use.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


#Region "Verifica Empresa Agrupada"

    ''' <summary>
    ''' Looks in each other company's database for an entry grouping the current company, and copies
    ''' the leading company's ceiling data into the fields. A match is shown only when that database
    ''' also has a TCMG_COMPETENCIA row for the selected month, because the join is on that date
    ''' alone. Later matching companies overwrite earlier ones. The ceiling and justification fields
    ''' are then locked so the grouped values are not edited here.
    ''' </summary>
    Sub subVerificaEmpresaAgrupada()
        'VERIFICA SE A EMPRESA CORRENTE  ESTÁ AGRUPADA A ALGUMA EMPRESA
        'CASO POSITIVO, PEGA AS INFORMAÇÕES DA EMPRESA PRINCIPAL DO AGRUPAMENTO

        Dim snpTemp As DAORecordset

        ' Lists every company except the current one. If the query fails, the fields are left
        ' untouched.
        If Not supCreateRecordset("Select cdEmpresa, nmEmpresa FROM gpview_esocial_empresa WHERE cdempresa <> " & CStr(glbCdEmpresa), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, snpTemp) Then
            Exit Sub
        End If

        While Not snpTemp.EOF

            ' From here on, glbDataBaseEmpresa points at the other company, so the following query
            ' runs against its tables.
            AbreDatabaseEmpresa(snpTemp("cdEmpresa").Value)

            ' Builds a date literal from the selected month. For example, "03/2024" becomes
            ' "01/03/2024", which is formatted as #03/01/2024#.
            If Not supCreateRecordset("SELECT VL_TETOREMUNERATORIO, DS_JUSTIFICATIVA, NR_LEI_TETO,DT_PUBLICACAO_LEI FROM TCMG_EMPRESAS_AGRUPADAS " _
                                  & " inner join TCMG_COMPETENCIA on TCMG_COMPETENCIA.DT_COMPETENCIA = #" & Format6(("01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy") & "#" _
                                  & " WHERE CD_EMPRESA = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then

                mskvlTetoRemuneratorio.Text = snpWork("VL_TETOREMUNERATORIO").Value
                mskdsJustificativa.Text = snpWork("DS_JUSTIFICATIVA").Value
                mskNumeroLei.Text = snpWork("NR_LEI_TETO").Value
                mskDtPublicacaoLei.Text = snpWork("DT_PUBLICACAO_LEI").Value

                ' Leitura writes glfCompetencia.vlTeto into the ceiling field only while it is
                ' enabled, so disabling it here keeps the grouped value on screen.
                mskvlTetoRemuneratorio.Enabled = False
                mskdsJustificativa.Enabled = False

            End If

            ' The cursor advances first and the inner recordset is closed afterwards, so snpWork
            ' is reopened fresh on each pass.
            snpTemp.MoveNext()
            snpWork.Close()
        End While

        snpTemp.Close()
        ' Switches the company database back to the current company, so later queries in this
        ' class hit the right tables again.
        AbreDatabaseEmpresa(glbCdEmpresa)


    End Sub

#End Region

#Region "Rotina de Filtro"
    ''' <summary>
    ''' Index 0 is the blank entry (or -1 when nothing is chosen), and either one means "show all".
    ''' A real type rebuilds the grid from the full container and then narrows it. Clearing the
    ''' filter first copies each visible row's type back into the container by Verba, and then
    ''' reloads everything.
    ''' </summary>
    Sub cboFiltroRemuneracao_Click()
        Dim strComando As String = ""
        Try
            If cboFiltroRemuneracao.ListIndex > 0 Then
                glfGridRemuneracao.Dados.DeleteAll()
                glfGridRemuneracao.Dados.LoadFromContainer(ctnRemuneracao)
                ' Val drops leading zeros from ItemData. Choosing "01 -Subsídio" (ItemData "01")
                ' builds the filter Tipo_Remuneração_TCE = '1', which matches the code stored by
                ' the grid combo.
                strComando = ("Tipo_Remuneração_TCE = '" & Val(cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.ListIndex)) & "'")
                glfGridRemuneracao.Dados.FilterApplyWhere(strComando)
            Else
                glfGridRemuneracao.Dados.MoveFirst()
                While Not glfGridRemuneracao.Dados.EOF
                    ' Locate moves the container's current row to the matching Verba, so the next
                    ' assignment updates that row only. Grid rows with no match in the container
                    ' are not copied back here.
                    If ctnRemuneracao.Locate("Verba", glfGridRemuneracao.Dados("Verba").AsInteger) Then
                        ctnRemuneracao("Tipo_Remuneração_TCE").AsInteger = glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger
                    End If

                    glfGridRemuneracao.Dados.MoveNext()
                End While

                ' The grid is emptied and refilled from the container, so it shows the whole list
                ' again, including the types just merged in.
                glfGridRemuneracao.Dados.DeleteAll()
                glfGridRemuneracao.Dados.LoadFromContainer(ctnRemuneracao)
            End If


            ' The visual grid's row count must match Dados after every reload or filter, otherwise
            ' stale or missing rows are drawn.
            trgRemuneracao.Rows = glfGridRemuneracao.Dados.Count
            trgRemuneracao.Refresh()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same filter logic as the remuneration combo, applied to the discount grid and ctnDesconto.
    ''' For example, "50 - Desconto de Adiantamentos" filters on Tipo_Desconto_TCE = '50'.
    ''' </summary>
    Sub cboFiltroDescontos_Click()
        Dim strComando As String = ""
        Try

            If cboFiltroDescontos.ListIndex > 0 Then
                glfGridDescontos.Dados.DeleteAll()
                glfGridDescontos.Dados.LoadFromContainer(ctnDesconto)
                ' ItemData goes through Val, so "00" and "0" would compare the same. Index 0 never
                ' reaches this branch, however.
                strComando = ("Tipo_Desconto_TCE = '" & Val(cboFiltroDescontos.ItemData(cboFiltroDescontos.ListIndex)) & "'")
                glfGridDescontos.Dados.FilterApplyWhere(strComando)
            Else
                ' Before the full list is restored, types edited in the visible rows are saved
                ' into ctnDesconto.
                glfGridDescontos.Dados.MoveFirst()
                While Not glfGridDescontos.Dados.EOF
                    If ctnDesconto.Locate("Verba", glfGridDescontos.Dados("Verba").AsInteger) Then
                        ctnDesconto("Tipo_Desconto_TCE").AsInteger = glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger
                    End If

                    glfGridDescontos.Dados.MoveNext()
                End While

                glfGridDescontos.Dados.DeleteAll()
                glfGridDescontos.Dados.LoadFromContainer(ctnDesconto)

            End If
            trgDescontos.Rows = glfGridDescontos.Dados.Count
            trgDescontos.Refresh()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region


#Region "Form"
    ''' <summary>
    ''' Sets standard form properties, then LimpaForm builds empty grids and fills the filter
    ''' combos. Save and delete stay disabled until a competência is read.
    ''' </summary>
    Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)

            Lendo = False
            LimpaForm()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "MasKed Edit Box"

    ''' <summary>
    ''' Exits without checking anything when supValidaCampo rejects mskdtCompetencia. Otherwise a
    ''' justification made only of spaces counts as empty because of Trim, and focus returns to the
    ''' field.
    ''' </summary>
    Sub mskdsJustificativa_Leave()

        Try
            If Not supValidaCampo(mskdtCompetencia) Then
                Exit Sub
            End If

            If Trim(mskdsJustificativa.Text) = "" Then
                supSMsgBox("Informe a justificativa da alteração.")
                supVoltaCampo(mskdsJustificativa)
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the shared glb* lookup globals, then calls supConsultaTabela to show TCMG_COMPETENCIA
    ''' newest first. The chosen value comes back in glbItemSelect.
    ''' </summary>
    Sub mskdtCompetencia_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Competência"
            glbNomeTabela = "TCMG_COMPETENCIA"
            glbCampo = "@[dt_Competencia]"
            glbNomeColunas = "[Competência]"
            glbTamanhoColunas = "40"
            glbRetorno = "dt_Competencia"

            ' The DESC order puts the most recent competência at the top of the lookup list.
            glbSQL = "Select DT_Competencia from TCMG_COMPETENCIA ORDER BY DT_COMPETENCIA DESC "

            supConsultaTabela()

            If glbItemSelect <> "" Then
                ' Reduces the returned date to month/year, which is the mask's format.
                ' glbItemSelect is cleared right away so the next lookup does not see a stale
                ' selection.
                mskdtCompetencia.Text = Format6(glbItemSelect, "MM/YYYY")
                glbItemSelect = Null6
                supVoltaCampo(mskdtCompetencia)
                ' The simulated Tab moves focus off the field, which fires mskdtCompetencia_Leave
                ' and loads the chosen competência.
                SendKeys("{TAB}")
            Else
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Runs when focus leaves the competência field. After the field, presence and date checks
    ''' pass, it loads the competência through Leitura and then shows either the law fields or the
    ''' verba tabs, depending on the year.
    ''' </summary>
    Sub mskdtCompetencia_Leave()
        Try
            If Not supValidaCampo(mskdtCompetencia) Then
                Exit Sub
            End If

            ' An empty competência keeps focus here, so Leitura never runs without a month to
            ' load.
            If Not supCampoPreenchido(mskdtCompetencia) Then
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            If Not supValidaData(mskdtCompetencia, mskdtCompetencia.FormattedText) Then
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            ' The progress window spans the whole read, including any copy from the previous month
            ' that Leitura may run.
            InstanciaProgressoCria("Verbas", 1, False, "Leitura dos dados")
            Leitura()
            InstanciaProgressoDestroi()

            ' The year comes from prefixing day 01. "03/2018" gives 2018, which is above 2017, so
            ' the law number and date are shown and the tabs hidden. "12/2017" gives 2017, so the
            ' tabs return.
            If mskdtCompetencia.Text <> "" And Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) > 2017 Then
                mskNumeroLei.Visible = True
                mskDtPublicacaoLei.Visible = True
                SSTabVerbas.Visible = False
            Else
                ' For years up to 2017 the law fields are hidden and also cleared. Grava includes
                ' them only when the number is filled and visible.
                mskNumeroLei.Visible = False
                mskDtPublicacaoLei.Visible = False
                SSTabVerbas.Visible = True
                mskNumeroLei.Clear()
                mskDtPublicacaoLei.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' Combines the publication date check, the requirement for a date when the year is after 2017,
    ''' and the law number check. It returns False at the first failure and moves focus to the
    ''' offending field.
    ''' </summary>
    Private Function ValidarLei() As Boolean

        ' The date format and range check runs first and may show its own message before the
        ' emptiness test below.
        ValidarLei = ValidarDtPublicacao()

        ' An empty publication date is accepted by ValidarDtPublicacao, so the requirement for
        ' years after 2017 is enforced here.
        If Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) > 2017 And mskDtPublicacaoLei.Text = "" Then
            supSMsgBox("Data de de Publicação deve ser informada, pois data de competencia é do ano de 2018.", vbExclamation + vbOKOnly)
            mskDtPublicacaoLei.Clear()
            supVoltaCampo(mskDtPublicacaoLei)
            ValidarLei = False
        Else
            ' The number is checked only when the date passed, so the user sees one problem at a
            ' time.
            If ValidarLei Then
                ValidarLei = ValidarNumeroLei()
            End If
            ' Compared as text with the loaded value. Any difference, even in formatting, enables
            ' the justification field, which Grava then requires to be filled.
            If (Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) > 2017 AndAlso mskDtPublicacaoLei.Text <> glfCompetencia.dtPublicacaoLei) Then
                mskdsJustificativa.Enabled = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns False and moves focus to the law number when the year is after 2017 and the number
    ''' is empty. Earlier years always pass.
    ''' </summary>
    Private Function ValidarNumeroLei() As Boolean

        If Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) > 2017 And (mskNumeroLei.Text = "" Or Len6(mskNumeroLei.Text) < 1) Then
            supSMsgBox("Número da lei deve ser informada, pois a data de competencia é do ano de 2018.", vbExclamation + vbOKOnly)
            ValidarNumeroLei = False
            supVoltaCampo(mskNumeroLei)
        Else
            ValidarNumeroLei = True
        End If
    End Function

    ''' <summary>
    ''' An empty date passes, because callers decide whether it is mandatory. A filled date must
    ''' parse and must not fall in a later month than the competência. For example, 202403 against
    ''' 202404 is rejected and cleared, while a date within 03/2024 is accepted.
    ''' </summary>
    Private Function ValidarDtPublicacao() As Boolean

        ' Only a filled field is validated here.
        If mskDtPublicacaoLei.Text <> "" Then
            If Not supValidaData(mskDtPublicacaoLei) Then
                supVoltaCampo(mskDtPublicacaoLei)
                ValidarDtPublicacao = False
                Exit Function
            ElseIf Val(Format6(mskdtCompetencia.FormattedText, "yyyymm")) < Val(Format6(mskDtPublicacaoLei.Text, "yyyymm")) Then
                supSMsgBox("Data de Competência é inferior a data de publicação.", vbExclamation + vbOKOnly)
                mskDtPublicacaoLei.Clear()
                ValidarDtPublicacao = False
                supVoltaCampo(mskDtPublicacaoLei)
                Exit Function
            End If
        End If
        ValidarDtPublicacao = True
    End Function

    ''' <summary>
    ''' Validates the current value first, then opens the calendar with it. A picked date replaces
    ''' the field. Cancelling leaves the field as it was and, for years after 2017, warns when it is
    ''' still empty.
    ''' </summary>
    Sub mskDtPublicacaoLei_ButtonClick()
        Try

            If Not ValidarDtPublicacao() Then
                Exit Sub
            End If

            ' glbdtCalendario is the shared channel with frmCalendario: it is seeded with the
            ' current value and read back after the calendar closes.
            glbdtCalendario = mskDtPublicacaoLei.Text
            ' Show(1) is modal, so the lines below run only after the calendar closes.
            frmCalendario.Show(1)
            ' Anything that is not a date, such as an empty result from cancelling, goes to the
            ' else branch, and the field keeps its previous text.
            If IsDate6(glbdtCalendario) Then
                mskDtPublicacaoLei.Text = glbdtCalendario
            Else

                ' The required-date warning repeats ValidarLei's rule, so a cancelled pick is
                ' reported at once instead of at save time.
                If Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) > 2017 And mskDtPublicacaoLei.Text = "" Then
                    supSMsgBox("Data de de Publicação deve ser informada, pois data de competencia é do ano de 2018.", vbExclamation + vbOKOnly + vbDefaultButton1)
                    mskDtPublicacaoLei.Clear()
                    supVoltaCampo(mskDtPublicacaoLei)
                    Exit Sub
                End If
                supVoltaCampo(mskDtPublicacaoLei)

                Exit Sub
            End If
            ' After a valid pick, Tab moves focus to the next control.
            SendKeys("{TAB}")

            ' A publication date that differs from the loaded record enables the justification
            ' field, which Grava then requires to be filled.
            If (Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) > 2017 AndAlso mskDtPublicacaoLei.Text <> glfCompetencia.dtPublicacaoLei) Then
                mskdsJustificativa.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Requires the law number for years after 2017, and enables the justification when the number
    ''' differs from the loaded record.
    ''' </summary>
    Sub mskNumeroLei_Leave()
        Try

            If Not ValidarNumeroLei() Then
                Exit Sub
            End If

            ' glfCompetencia.numeroLei is a Double, so the text is compared numerically after
            ' implicit conversion. Typing "123" against a stored 123 counts as unchanged.
            If (Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) > 2017 AndAlso mskNumeroLei.Text <> glfCompetencia.numeroLei) Then
                mskdsJustificativa.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Delegates special key handling for the ceiling field to supVerificaTeclasEspeciais.
    ''' </summary>
    Sub mskvlTetoRemuneratorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(mskvlTetoRemuneratorio, KeyCode)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Requires a non-zero ceiling. It then decides whether a change against the baseline ceiling
    ''' needs a justification.
    ''' </summary>
    Sub mskvlTetoRemuneratorio_Leave()
        Try
            If Not supValidaCampo(mskvlTetoRemuneratorio) Then
                Exit Sub
            End If

            ' Rejects an empty field, a value that Val reads as zero, and the literal "0,00".
            If mskvlTetoRemuneratorio.Text = "" Or Val(mskvlTetoRemuneratorio.Text) = 0 Or mskvlTetoRemuneratorio.Text = "0,00" Then
                supSMsgBox("Valor não informado.", vbInformation)
                supVoltaCampo(mskvlTetoRemuneratorio)
                Exit Sub
            End If

            ' When nothing was loaded for this month (ceiling 0 and empty justification), the
            ' previous month's record becomes the baseline. For "04/2024", one month is subtracted
            ' from "01/04/2024", giving "01/03/2024". This also replaces glfCompetencia.ID, but
            ' Grava reloads the current month before writing and resets the ID to 0 when the month
            ' is absent.
            If glfCompetencia.vlTeto = 0 And glfCompetencia.dsJustificativa = "" Then
                CarregaCompetencia(DateAdd6("M", -1, Format6(("01/" & mskdtCompetencia.FormattedText), "DD/MM/YYYY")))
            End If

            ' A changed ceiling needs a justification only when the baseline ceiling is positive.
            ' A first entry with no baseline does not.
            If (Not mskvlTetoRemuneratorio.Text = glfCompetencia.vlTeto) And glfCompetencia.vlTeto > 0 Then
                mskdsJustificativa.Enabled = True
                ' Focus jumps to the justification only for years before 2018. For later years the
                ' law fields are on screen instead.
                If mskdtCompetencia.Text <> "" And Val(Format6(("01/" & mskdtCompetencia.FormattedText), "yyyy")) < 2018 Then
                    supVoltaCampo(mskdsJustificativa)
                End If

            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "Button Bar"

    ''' <summary>
    ''' Deletes the loaded competência and its child rows after these checks: filled fields, user
    ''' confirmation, authorization, and no TCMG_BAIXA_LOGICA row for its ID. Errors from any step
    ''' are shown translated by the outer Catch.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Try
            If Not supCampoPreenchido(mskdtCompetencia) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskvlTetoRemuneratorio) Then
                Exit Sub
            End If

            ' Authorization is checked only after the user confirms, so cancelling never reaches
            ' supVerificaAutorizacao.
            If supConfirmaExclusao() Then

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If


                Dim rs As DAORecordset

                ' TOP 1 is enough because only the existence of a row for this competência ID
                ' matters.
                If Not supCreateRecordset("SELECT TOP 1 * FROM TCMG_BAIXA_LOGICA " _
                                      & " WHERE ID_COMPETENCIA = " & CStr(glfCompetencia.ID), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' When a row exists, the delete is refused before any transaction starts.
                If Not rs.EOF Then
                    supSMsgBox("Exclusão não permitida, pois a competência informada já possui geração efetuada.", vbExclamation)
                    Exit Sub
                End If

                Try

                    ' The inner Try rolls back any failure inside the transaction and rethrows it,
                    ' so the outer Catch still shows the message.
                    supBeginTrans()

                    ' Child rows keyed by FK_TCMG_COMPETENCIA are removed before the header row
                    ' they reference.
                    If Not ExcluiGrades() Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Action query; a False result rolls back the child deletes as well.
                    If Not supCreateRecordset("DELETE FROM  TCMG_COMPETENCIA" _
                        & " WHERE id = " & CStr(glfCompetencia.ID), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' The log entry is written inside the transaction, so a rollback also discards
                    ' it.
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC TCMG_COMPETENCIA dtCompetencia = " & glfCompetencia.DtCompetencia)

                    supCommitTrans()
                Catch
                    supRollback()
                    Throw
                End Try

                ' The form is reset only on the confirmed path. Declining the confirmation leaves
                ' everything as it is.
                Call supLimpaForm(Me.Form)
            End If
        Catch
            ' Catch without a variable still reads the VB Err object, which carries the failure
            ' that was rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Resets all fields and grids and puts focus back on the competência, ready for a new month.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try
            LimpaForm()
            supVoltaCampo(mskdtCompetencia)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "Rotinas gerais"

    ''' <summary>
    ''' Returns the form to its initial state. Save and delete are disabled, the snapshot is zeroed,
    ''' the fields and filters are cleared, the grids are rebuilt disabled, and the law fields are
    ''' hidden until a competência is read.
    ''' </summary>
    Private Sub LimpaForm()

        ' Leitura re-enables these buttons according to the user's permissions once a competência
        ' is chosen.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        ' ID 0 makes Grava treat the next save as a new record unless CarregaCompetencia finds the
        ' month.
        glfCompetencia.ID = 0
        glfCompetencia.DtCompetencia = ""
        glfCompetencia.vlTeto = 0
        glfCompetencia.dsJustificativa = ""

        mskdtCompetencia.Clear()
        mskvlTetoRemuneratorio.Clear()
        mskdsJustificativa.Clear()
        mskdsJustificativa.Enabled = False

        ' Resetting the index first means no filter is active. The Click handlers treat an index
        ' of 0 or less as "show all".
        cboFiltroRemuneracao.ListIndex = -1
        cboFiltroDescontos.ListIndex = -1
        subAlimentaComboTipoDescontoTCE()
        subAlimentaComboTipoRemuneracaoTCE()

        ' GradeInicializa replaces all three grid objects, so the Atualiza calls below act on
        ' fresh, empty bindings.
        GradeInicializa()

        glfGridRemuneracao.Atualiza()
        glfGridDescontos.Atualiza()
        glfGridDeducoesTetoRemun.Atualiza()

        ' Re-enables the ceiling field in case subVerificaEmpresaAgrupada locked it for a grouped
        ' company.
        mskvlTetoRemuneratorio.Enabled = True

        SSTabVerbas.Tab = 0

        mskNumeroLei.Clear()
        mskDtPublicacaoLei.Clear()

        ' Law fields stay hidden until mskdtCompetencia_Leave finds a year after 2017.
        mskNumeroLei.Visible = False
        mskDtPublicacaoLei.Visible = False
    End Sub

    ''' <summary>
    ''' Loads the chosen month. When the table is empty, it seeds default verbas and checks company
    ''' grouping. When the month exists, it is loaded. When it is missing but the previous month
    ''' exists, the user may copy that month (then the load is retried) or start from the defaults.
    ''' When neither exists, defaults are seeded. The FimSub block then fills the fields and grids
    ''' from glfCompetencia.
    ''' </summary>
    Private Sub Leitura()

        Dim rs As DAORecordset
        Dim strComando As String

        Try
            Lendo = True

            ' Buttons are enabled according to the form's permissions before any data is read, so
            ' every branch below leaves them set.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form)


            ' Checks whether TCMG_COMPETENCIA has any row at all; EOF means no competência was
            ' ever saved.
            If Not supCreateRecordset("SELECT TOP 1 * FROM TCMG_COMPETENCIA", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With no saved competência, the grids get the default verbas and the grouped company
            ' data, and the rest of the read is skipped.
            If rs.EOF Then
                subCargaVerbasRemuneracao_DescontosObrigatorios()
                subVerificaEmpresaAgrupada()
                Exit Sub
            End If

Recarrega:
            ' The month is turned into a first-of-month date: "03/2024" becomes "01/03/2024",
            ' which CarregaCompetencia then formats as a mm/dd/yyyy literal.
            If Not CarregaCompetencia(("01/" & Format6(mskdtCompetencia.FormattedText, "mm/yyyy"))) Then
                ' Looks up the previous month. "01/03/2024" minus one month is "02/01/2024" in the
                ' MM/DD/YYYY literal.
                If Not supCreateRecordset("SELECT * FROM TCMG_COMPETENCIA" _
                                      & " WHERE DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, Format6(("01/" & mskdtCompetencia.FormattedText), "DD/MM/YYYY")), "MM/DD/YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                    Exit Sub
                End If

                If rs.EOF Then
                    subCargaVerbasRemuneracao_DescontosObrigatorios()
                    Exit Sub
                End If


                ' The prompt names the previous month, for example "02/2024" when "03/2024" was
                ' chosen.
                If supFMsgBox("Deseja copiar os dados da competência " & Format6(DateAdd6("M", -1, Format6(("01/" & mskdtCompetencia.FormattedText), "DD/MM/YYYY")), "MM/YYYY") & "?", vbYesNo) = vbYes Then

                    ' funCopiaDadosMesAnterior creates the new month's data. A failure jumps to
                    ' FimSub, which fills the fields from glfCompetencia as it currently stands.
                    If Not funCopiaDadosMesAnterior() Then
                        GoTo FimSub
                    End If

                    ' After a successful copy the month should now exist, so the lookup is retried
                    ' from Recarrega.
                    GoTo Recarrega
                Else
                    ' Declining the copy seeds default verbas with blank TCE types, and no
                    ' competência row is read.
                    subCargaVerbasRemuneracao_DescontosObrigatorios()
                    Exit Sub
                End If
            End If
FimSub:
            ' Fields are filled from the snapshot before the grids load, so they reflect the same
            ' record.
            mskdsJustificativa.Text = glfCompetencia.dsJustificativa
            mskDtPublicacaoLei.Text = glfCompetencia.dtPublicacaoLei
            mskNumeroLei.Text = glfCompetencia.numeroLei

            ' GradeCarrega reads the child rows by glfCompetencia.ID, so it must run after
            ' CarregaCompetencia has set the ID.
            GradeCarrega()

            Lendo = False
            ' The grouped company check runs after the record is shown, so its values override the
            ' loaded ones and may disable the ceiling field.
            subVerificaEmpresaAgrupada()

            ' The ceiling is written only while the field is enabled, which keeps a grouped
            ' company's value set just above.
            If mskvlTetoRemuneratorio.Enabled = True Then
                mskvlTetoRemuneratorio.Text = glfCompetencia.vlTeto
            End If

        Catch
            ' Any error in the read rolls back a possibly open transaction, then shows a
            ' translated message.
            supRollback()
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' For each of the three child tables, loads the rows for glfCompetencia.ID joined to Verba for
    ''' the description and ordered by code. It then appends one blank row for new entries and
    ''' enables the grid. The remuneration and discount rows are also copied into their containers.
    ''' </summary>
    Private Sub GradeCarrega()
        Dim rs As DAORecordset

        Try

            ' The grid is emptied before the load, so repeated reads do not duplicate rows.
            glfGridRemuneracao.Dados.DeleteAll()
            ' T.* brings CD_VERBA and the TCE type. V.dsverba supplies the description, which the
            ' grid column shows read-only.
            If Not supCreateRecordset(" SELECT T.*, V.dsverba FROM TCMG_VERBA_REMUNERACAO T, Verba V" _
                                  & " Where T.FK_TCMG_COMPETENCIA= " & glfCompetencia.ID _
                                  & " AND V.cdverba= T.CD_VERBA" _
                                  & " order by cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If
            While Not rs.EOF
                glfGridRemuneracao.Dados.Insert()
                glfGridRemuneracao.Dados("Verba").AsInteger = rs("CD_VERBA").Value
                glfGridRemuneracao.Dados("Descrição").AsString = rs("dsVerba").Value
                glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger = rs("CD_TIPOREMUNERACAOTCE").Value
                rs.MoveNext()
            End While
            rs.Close()

            ' The trailing blank row gives the user a place to type a new verba.
            glfGridRemuneracao.Editavel = True
            ' Adding the trailing blank row makes Dados.Count at least 1, so the CellValidate
            ' handlers pass their Count check.
            glfGridRemuneracao.Dados.Insert()
            trgRemuneracao.Rows = glfGridRemuneracao.Dados.Count
            trgRemuneracao.Refresh()
            trgRemuneracao.Enabled = True

            ' A fresh container replaces the previous one, so rows from an earlier competência
            ' cannot leak into this save.
            If Not ctnRemuneracao Is Nothing Then
                ctnRemuneracao = Nothing
            End If
            ctnRemuneracao = New clsContainer
            ctnRemuneracao.LoadFromContainer(glfGridRemuneracao.Dados)

            ' With no saved rows, Dados holds only the blank row (Count 1, Verba 0), and the
            ' container is emptied. When saved rows exist, the blank row stays, and GravaGrades
            ' skips it because its Verba is 0.
            If ctnRemuneracao.Count = 1 And ctnRemuneracao("Verba").AsInteger = 0 Then
                ctnRemuneracao.DeleteAll()
            End If

            glfGridDescontos.Dados.DeleteAll()
            If Not supCreateRecordset(" SELECT T.*, V.dsverba FROM TCMG_VERBA_DESCONTO T, Verba V" _
                                  & " Where T.FK_TCMG_COMPETENCIA = " & glfCompetencia.ID _
                                  & " AND V.cdverba= T.CD_VERBA" _
                                  & " order by cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If
            While Not rs.EOF
                glfGridDescontos.Dados.Insert()
                glfGridDescontos.Dados("VERBA").AsInteger = rs("CD_VERBA").Value
                glfGridDescontos.Dados("Descrição").AsString = rs("dsVerba").Value
                glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger = rs("CD_TIPODESCONTOTCE").Value
                rs.MoveNext()
            End While
            rs.Close()

            glfGridDescontos.Editavel = True
            glfGridDescontos.Dados.Insert()
            trgDescontos.Rows = glfGridDescontos.Dados.Count
            trgDescontos.Refresh()
            trgDescontos.Enabled = True

            If Not ctnDesconto Is Nothing Then
                ctnDesconto = Nothing
            End If
            ctnDesconto = New clsContainer
            ctnDesconto.LoadFromContainer(glfGridDescontos.Dados)

            If ctnDesconto.Count = 1 And ctnDesconto("Verba").AsInteger = 0 Then
                ctnDesconto.DeleteAll()
            End If

            ' Deductions have no type column and no mirror container, so only code and description
            ' are loaded.
            glfGridDeducoesTetoRemun.Dados.DeleteAll()
            If Not supCreateRecordset(" SELECT T.*, V.dsverba FROM TCMG_VERBA_DEDUCOES_TETO_REMUN T, Verba V" _
                                  & " Where T.FK_TCMG_COMPETENCIA= " & glfCompetencia.ID _
                                  & " AND V.cdverba= T.CD_VERBA" _
                                  & " order by cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If
            While Not rs.EOF
                glfGridDeducoesTetoRemun.Dados.Insert()
                glfGridDeducoesTetoRemun.Dados("VERBA").AsInteger = rs("CD_VERBA").Value
                glfGridDeducoesTetoRemun.Dados("Descrição").AsString = rs("dsVerba").Value
                rs.MoveNext()
            End While
            rs.Close()

            glfGridDeducoesTetoRemun.Editavel = True
            glfGridDeducoesTetoRemun.Dados.Insert()
            trgDeducoesTetoRemun.Rows = glfGridDeducoesTetoRemun.Dados.Count
            trgDeducoesTetoRemun.Refresh()
            trgDeducoesTetoRemun.Enabled = True

        Catch
            supRollback()
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the three grid bindings and their columns. The Verba column is editable, has a lookup
    ''' button and is required; the description is read-only; the remuneration and discount grids
    ''' also get a TCE type combo. The column order Verba, Descrição, type matches the indexes 1 and
    ''' 3 that the ButtonClick and CellValidate handlers switch on, so reordering columns breaks
    ''' them.
    ''' </summary>
    Private Sub GradeInicializa()

#Region "Grid de Remuneração"
        ' The visual grid is cleared and the old binding replaced, so no rows or columns carry
        ' over from a previous competência.
        trgRemuneracao.Clear()
        If Not glfGridRemuneracao Is Nothing Then
            glfGridRemuneracao = Nothing
        End If
        glfGridRemuneracao = New clsGridData

        ' Binding the data object to the visual grid must happen before columns are added and
        ' MontaGrid runs.
        glfGridRemuneracao.Grid = trgRemuneracao
        glfGridRemuneracao.PermiteExcluirRegistros = True
        glfGridRemuneracao.PermiteInserirRegistros = True
        ' The trailing blank row is kept when leaving, and GravaGrades ignores it because its
        ' Verba is 0.
        glfGridRemuneracao.ExcluirLinhaVaziaAoSair = False
        glfGridRemuneracao.PermiteInserirRegistros = True
        glfGridRemuneracao.Editavel = True
        trgRemuneracao.Editable = True

        'COLUNAS

        'Verbas
        glfGridRemuneracao.AdicionaColuna("Verba", SULibrary.enuGridColumnType.tpTGString, "Verba")
        With glfGridRemuneracao.ColunaPorNome("Verba")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 8
            .TipoColuna = enuGridColumnType.tpTGString
            .AlinhamentoTitulo = SUGridAlignment.tpAliRigth
            .AlinhamentoConteudo = SUGridAlignment.tpAliRigth
        End With

        'Descrição
        glfGridRemuneracao.AdicionaColuna("Descrição", enuGridColumnType.tpTGUpperCase, "Descrição")
        With glfGridRemuneracao.ColunaPorNome("Descrição")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.tpTGUpperCase
            .AlinhamentoTitulo = SUGridAlignment.tpAliEsquerda
            .AlinhamentoConteudo = SUGridAlignment.tpAliEsquerda
        End With

        'Tipo de Remuneração TCE
        glfGridRemuneracao.AdicionaColuna("Tipo_Remuneração_TCE", enuGridColumnType.tpTGCombo, "Tipo de Remuneração do TCE")
        With glfGridRemuneracao.ColunaPorNome("Tipo_Remuneração_TCE")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = SULibrary.enuGridColumnType.tpTGCombo
            .AlinhamentoTitulo = SUGridAlignment.tpAliEsquerda
            .AlinhamentoConteudo = SUGridAlignment.tpAliEsquerda

            ' The stored value is the numeric code and the label is what the combo shows. Code 0
            ' (blank) is what the default seeding writes. The codes match the filter combo's
            ' ItemData after Val, so filters find these rows.
            .AdicionaItemCombo("0", " ")
            .AdicionaItemCombo("1", "01 -Subsídio")
            .AdicionaItemCombo("2", "02 - Pensão por Morte")
            .AdicionaItemCombo("3", "03 - Vencimento / Salário / Solo - Cargo / Função Pública / Emprego Público / Cargo Militar")
            .AdicionaItemCombo("4", "04 - Provento Base de Aposentadoria / Reforma")
            .AdicionaItemCombo("5", "05 - Adicional por tempo de serviço")
            .AdicionaItemCombo("6", "06 - Vantagens Pessoais")
            .AdicionaItemCombo("7", "07 - Função Gratificada")
            .AdicionaItemCombo("8", "08 - Vantagens Eventuais")
            .AdicionaItemCombo("9", "09 - Pagamento Retroativo")
            .AdicionaItemCombo("10", "10 - Adicional Noturno")
            .AdicionaItemCombo("11", "11 - Adicional de Insalubridade")
            .AdicionaItemCombo("12", "12 - Adicional de Periculosidade")
            .AdicionaItemCombo("13", "13 - Auxílios")
            .AdicionaItemCombo("14", "14 - Indenizações")
            .AdicionaItemCombo("15", "15 - Adicional de Desempenho")
            .AdicionaItemCombo("16", "16 - Abono de Permanência")
            .AdicionaItemCombo("17", "17 - 13º Salário")
            .AdicionaItemCombo("18", "18 - Hora Extra")
            .AdicionaItemCombo("99", "99 - Outros")
        End With

        ' MontaGrid lays out the columns defined above; the grid stays disabled until data is
        ' loaded.
        glfGridRemuneracao.MontaGrid()
        glfGridRemuneracao.Atualiza()
        ' GradeCarrega or the default seeding enables the grid once rows exist.
        trgRemuneracao.Enabled = False

#End Region

#Region "Grid de Descontos"

        trgDescontos.Clear()
        If Not glfGridDescontos Is Nothing Then
            glfGridDescontos = Nothing
        End If
        glfGridDescontos = New clsGridData

        glfGridDescontos.Grid = trgDescontos
        glfGridDescontos.PermiteExcluirRegistros = True
        glfGridDescontos.PermiteInserirRegistros = True
        glfGridDescontos.ExcluirLinhaVaziaAoSair = False
        glfGridDescontos.PermiteInserirRegistros = True
        glfGridDescontos.Editavel = True
        trgDescontos.Editable = True

        'COLUNAS

        'Verbas
        glfGridDescontos.AdicionaColuna("Verba", SULibrary.enuGridColumnType.tpTGString, "Verba")
        With glfGridDescontos.ColunaPorNome("Verba")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 8
            .TipoColuna = enuGridColumnType.tpTGString
            .AlinhamentoTitulo = SUGridAlignment.tpAliRigth
            .AlinhamentoConteudo = SUGridAlignment.tpAliRigth
        End With

        'Descrição
        glfGridDescontos.AdicionaColuna("Descrição", enuGridColumnType.tpTGUpperCase, "Descrição")
        With glfGridDescontos.ColunaPorNome("Descrição")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.tpTGUpperCase
            .AlinhamentoTitulo = SUGridAlignment.tpAliEsquerda
            .AlinhamentoConteudo = SUGridAlignment.tpAliEsquerda
        End With


        'Tipo de Desconto TCE
        glfGridDescontos.AdicionaColuna("Tipo_Desconto_TCE", SULibrary.enuGridColumnType.tpTGCombo, "Tipo de Descontos do TCE")

        With glfGridDescontos.ColunaPorNome("Tipo_Desconto_TCE")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = SULibrary.enuGridColumnType.tpTGCombo
            .AlinhamentoTitulo = SUGridAlignment.tpAliEsquerda
            .AlinhamentoConteudo = SUGridAlignment.tpAliEsquerda

            ' The discount type codes are not consecutive (50 to 55, 59, 63 to 66, 76, 99). They
            ' must match the discount filter combo's ItemData for the filter to find rows.
            .AdicionaItemCombo("0", " ")
            .AdicionaItemCombo("50", "50 - Desconto de Adiantamentos")
            .AdicionaItemCombo("51", "51 - Desconto do Abate Teto sobre Remuneração")
            .AdicionaItemCombo("52", "52 - Desconto do Abate Teto sobre Férias")
            .AdicionaItemCombo("53", "53 - Desconto do Abate Teto sobre 13º Salário")
            .AdicionaItemCombo("54", "54 - Desconto da Contribuição Previdenciária")
            .AdicionaItemCombo("55", "55 - Desconto do Imposto de Renda Retido na Fonte")
            .AdicionaItemCombo("59", "59 - Desconto da 1ª Parcela do 13° Salário")
            .AdicionaItemCombo("63", "63 - Desconto de Assistência Médica ou Odontológica")
            .AdicionaItemCombo("64", "64 - Desconto de Férias")
            .AdicionaItemCombo("65", "65 - Desconto de Outros Impostos e Contribuições")
            .AdicionaItemCombo("66", "66 - Desconto da Previdência Complementar - Parte do Empregado")
            .AdicionaItemCombo("76", "76 - Desconto de Pagamento Indevido em Meses Anteriores")
            .AdicionaItemCombo("99", "99 - Outros Descontos Totalizados")
        End With


        glfGridDescontos.MontaGrid()
        glfGridDescontos.Atualiza()
        trgDescontos.Enabled = False


#End Region

#Region "Grid de Deduções sobre o Teto Remuneratório"

        ' The deductions grid gets only Verba and description columns; its verba lookup uses the
        ' same P/V categories as remuneration.
        trgDeducoesTetoRemun.Clear()
        If Not glfGridDeducoesTetoRemun Is Nothing Then
            glfGridDeducoesTetoRemun = Nothing
        End If
        glfGridDeducoesTetoRemun = New clsGridData

        glfGridDeducoesTetoRemun.Grid = trgDeducoesTetoRemun
        glfGridDeducoesTetoRemun.PermiteExcluirRegistros = True
        glfGridDeducoesTetoRemun.PermiteInserirRegistros = True
        glfGridDeducoesTetoRemun.ExcluirLinhaVaziaAoSair = False
        glfGridDeducoesTetoRemun.PermiteInserirRegistros = True
        glfGridDeducoesTetoRemun.Editavel = True
        trgDeducoesTetoRemun.Editable = True

        'COLUNAS

        'Verbas
        glfGridDeducoesTetoRemun.AdicionaColuna("Verba", SULibrary.enuGridColumnType.tpTGString, "Verba")
        With glfGridDeducoesTetoRemun.ColunaPorNome("Verba")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.tpTGString
            .AlinhamentoTitulo = SUGridAlignment.tpAliRigth
            .AlinhamentoConteudo = SUGridAlignment.tpAliRigth
        End With

        'Descrição
        glfGridDeducoesTetoRemun.AdicionaColuna("Descrição", enuGridColumnType.tpTGUpperCase, "Descrição")
        With glfGridDeducoesTetoRemun.ColunaPorNome("Descrição")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.tpTGUpperCase
            .AlinhamentoTitulo = SUGridAlignment.tpAliEsquerda
            .AlinhamentoConteudo = SUGridAlignment.tpAliEsquerda
        End With

        glfGridDeducoesTetoRemun.MontaGrid()
        glfGridDeducoesTetoRemun.Atualiza()
        trgDeducoesTetoRemun.Enabled = False

#End Region

    End Sub

    ''' <summary>
    ''' Builds an ISicomGera for the competência's year through Sicom.SicomGeraBuilder, sets its
    ''' COMPETENCIA, and delegates the copy from the previous month. On an exception it rolls back
    ''' and returns the initial False.
    ''' </summary>
    Private Function funCopiaDadosMesAnterior() As Boolean

        Dim objSicomGera As ISicomGera

        funCopiaDadosMesAnterior = False

        Try
            ' The builder receives the year. For "03/2024" that is "2024", taken from
            ' "01/03/2024".
            objSicomGera = Sicom.SicomGeraBuilder(Format6(Format6(("01/" & mskdtCompetencia.FormattedText), "DD/MM/YYYY"), "yyyy"))
            ' COMPETENCIA is the first day of the chosen month in DD/MM/YYYY form, for example
            ' "01/03/2024".
            objSicomGera.COMPETENCIA = Format6(("01/" & mskdtCompetencia.FormattedText), "DD/MM/YYYY")

            ' A False from the copy is passed straight back to Leitura, which then goes to FimSub.
            If Not objSicomGera.CopiaDadosCompetenciaAnterior() Then
                Return False
            End If

            Return True

        Catch
            ' The rollback covers a transaction the copy may have left open; the function then
            ' returns False.
            supRollback()
        End Try

    End Function

    ''' <summary>
    ''' Saves the header row and its child lists. The order is: a silent permission check, the law
    ''' validation, the authorization, the ceiling and justification checks, and the minimum-verba
    ''' check. Inside one transaction it then reloads the month to get its ID, inserts or updates
    ''' TCMG_COMPETENCIA, and rewrites the child rows. The form is cleared afterwards.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Dim strComando As String = ""
        Dim lngMaxId As Object

        ' Returns without a message when saving is not permitted for this form.
        If Not supPermiteGravacao(MyBase.Form, False, True) Then
            Exit Sub
        End If

        'validar data de publicação e do número da lei
        If Not ValidarLei() Then
            Exit Sub
        End If

        ' From here on, errors go to TrataErro, which can retry the failing statement or clear the
        ' form.
        On Error GoTo TrataErro

        ' Leaves the save without changes when the user is not authorized for "Grava".
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Same rule as leaving the ceiling field: empty, zero or "0,00" is rejected before
        ' anything is written.
        If mskvlTetoRemuneratorio.Text = "" Or Val(mskvlTetoRemuneratorio.Text) = 0 Or mskvlTetoRemuneratorio.Text = "0,00" Then
            supSMsgBox("Valor não informado.", vbInformation)
            supVoltaCampo(mskvlTetoRemuneratorio)
            Exit Sub
        End If

        ' The same baseline comparison as mskvlTetoRemuneratorio_Leave, repeated so a save without
        ' leaving the field still requires a justification.
        If (Not mskvlTetoRemuneratorio.Text = glfCompetencia.vlTeto) And glfCompetencia.vlTeto > 0 Then
            mskdsJustificativa.Enabled = True
            supVoltaCampo(mskdsJustificativa)
        End If


        ' A justification is mandatory only once one of the change checks has enabled the field.
        If mskdsJustificativa.Enabled And Trim(mskdsJustificativa.Text) = "" Then
            supSMsgBox("Informe a justificativa da alteração.")
            supVoltaCampo(mskdsJustificativa)
            Exit Sub
        End If

        'remuneração
        ctnRemuneracao.MoveFirst()
        ' The message fires only when the container holds a single row whose Verba is 0, that is,
        ' only the blank row.
        While Not ctnRemuneracao.EOF
            If ctnRemuneracao("Verba").AsInteger = 0 And ctnRemuneracao.Count = 1 Then
                Mensagem11()
                supVoltaCampo(trgRemuneracao)
                Exit Sub
            End If
            ctnRemuneracao.MoveNext()
        End While

        ctnDesconto.MoveFirst()
        While Not ctnDesconto.EOF
            If ctnDesconto("Verba").AsInteger = 0 And ctnDesconto.Count = 1 Then
                Mensagem11()
                supVoltaCampo(trgDescontos)
                Exit Sub
            End If
            ctnDesconto.MoveNext()
        End While

        ' The Grava button is disabled during the write and comes back when supLimpaForm resets
        ' the form.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.Buttons("Grava").Enabled = False

        ' Everything up to supCommitTrans or supRollback runs inside this transaction.
        supBeginTrans()

        ' Reloads the current month, overwriting any previous-month baseline that
        ' mskvlTetoRemuneratorio_Leave may have placed in glfCompetencia. If the month is absent,
        ' ID 0 means "new".
        If Not CarregaCompetencia(Format6(("01/" & mskdtCompetencia.FormattedText), "dd/MM/yyyy")) Then
            glfCompetencia.ID = 0
        End If

        ' Looks up the row by ID. Unless a row with ID 0 exists, a new month gives EOF and
        ' therefore an INSERT.
        strComando = "SELECT TOP 1 * FROM TCMG_COMPETENCIA "
        strComando = strComando & " where " & " ID" & " = " & glfCompetencia.ID
        If Not supCreateRecordset(strComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The law columns are added to the INSERT only when the number is filled and visible,
        ' which happens only for years after 2017.
        If snpWork.EOF Then
            strComando = "INSERT INTO TCMG_COMPETENCIA ("
            strComando = strComando & "dt_Competencia, "
            strComando = strComando & "VL_TETOremuneratorio, "
            strComando = strComando & "ds_justificativa "

            ' The column list and the VALUES list below use the same condition, so both include or
            ' both omit the two law columns.
            If mskNumeroLei.Text <> "" And mskNumeroLei.Visible Then
                strComando = strComando & ", NR_LEI_TETO, "
                strComando = strComando & "DT_PUBLICACAO_LEI"
            End If

            strComando = strComando & ") VALUES ("
            ' The date is written as a #MM/DD/YYYY# literal. The ceiling goes through
            ' supConverteNumeroFormatoAmericano before being placed in the SQL, and the
            ' justification is quoted with supDuplicaAspas doubling its quotes.
            strComando = strComando & "#" & Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#, "
            strComando = strComando & supConverteNumeroFormatoAmericano(mskvlTetoRemuneratorio.Text) & ","
            'incluir no bd
            strComando = strComando & """" & supDuplicaAspas(mskdsJustificativa.Text) & """"

            ' Str(Val(...)) writes the law number as a bare number, for example " 123"; the
            ' leading space is harmless inside the SQL.
            If mskNumeroLei.Text <> "" And mskNumeroLei.Visible Then
                strComando = strComando & "," & Str(Val(mskNumeroLei.Text)) & ", "
                strComando = strComando & "#" & Format6(mskDtPublicacaoLei.FormattedText, "MM/DD/YYYY") & "# "
            End If

            strComando = strComando & ")"

            ' 0 marks the insert path here and -1 the update path.
            lngMaxId = 0

        Else
            ' The UPDATE rewrites the ceiling and justification, and the law fields when they
            ' apply, for the loaded ID.
            strComando = "UPDATE TCMG_COMPETENCIA SET "
            ' The stored competência date is reused, so an update never moves the row to another
            ' month.
            strComando = strComando & " dt_Competencia = #" & Format6(glfCompetencia.DtCompetencia, "MM/DD/YYYY") & "#"
            strComando = strComando & ", VL_TETOremuneratorio = " & supConverteNumeroFormatoAmericano(mskvlTetoRemuneratorio.Text)
            strComando = strComando & ", ds_justificativa = """ & supDuplicaAspas(mskdsJustificativa.Text) & """"

            ' When the law number is empty or hidden, the existing NR_LEI_TETO and
            ' DT_PUBLICACAO_LEI are left unchanged.
            If mskNumeroLei.Text <> "" And mskNumeroLei.Visible Then
                strComando = strComando & ", NR_LEI_TETO = " & Str(Val(mskNumeroLei.Text)) & ", "
                strComando = strComando & "DT_PUBLICACAO_LEI = #" & Format6(mskDtPublicacaoLei.FormattedText, "MM/DD/YYYY") & "# "
            End If

            ' Only the row loaded by CarregaCompetencia is updated.
            strComando = strComando & " WHERE ID = " & glfCompetencia.ID
            lngMaxId = -1
        End If


        ' The lookup recordset is closed before the action query runs on the same connection.
        snpWork.Close()

        ' The header statement runs first, so that for a new month GravaGrades can find the
        ' inserted row and take its ID. A failure in either step rolls back both.
        If Not supCreateRecordset(strComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
            supRollback()
        ElseIf Not GravaGrades() Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' Runs after either the commit or the rollback, so the user starts again from an empty
        ' form.
        Call supLimpaForm(Me.Form)

        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears the
' form, and any other value simply ends the sub.
TrataErro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The mouse pointer is reset first, because the save set it to the hourglass.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Fills the remuneration filter combo. Index 0 is the blank "show all" entry. The other
    ''' entries' ItemData go through Val in the filter, so "01" and "1" select the same rows.
    ''' </summary>
    Sub subAlimentaComboTipoRemuneracaoTCE()
        Call cboFiltroRemuneracao.Clear()

        ' The blank entry carries "00", but the filter handler checks ListIndex > 0 rather than
        ' this value.
        cboFiltroRemuneracao.AddItem("  ")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "00"

        cboFiltroRemuneracao.AddItem("01 -Subsídio")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "01"

        cboFiltroRemuneracao.AddItem("02 - Pensão")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "2"

        cboFiltroRemuneracao.AddItem("03 - Vencimento / Salário / Solo - Cargo / Função Pública / Emprego Público / Cargo Militar")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "3"

        cboFiltroRemuneracao.AddItem("04 - Provento Base de Aposentadoria / Reforma")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "4"

        cboFiltroRemuneracao.AddItem("05 - Adicional por tempo de serviço")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "5"

        cboFiltroRemuneracao.AddItem("06 - Vantagens Pessoais")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "6"

        cboFiltroRemuneracao.AddItem("07 - Função Gratificada")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "7"

        cboFiltroRemuneracao.AddItem("08 - Vantagens Eventuais")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "8"

        cboFiltroRemuneracao.AddItem("09 - Pagamento Retroativo")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "9"

        cboFiltroRemuneracao.AddItem("10 - Adicional Noturno")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "10"

        cboFiltroRemuneracao.AddItem("11 - Adicional de Insalubridade")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "11"

        cboFiltroRemuneracao.AddItem("12 - Adicional de Periculosidade")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "12"

        cboFiltroRemuneracao.AddItem("13 - Auxílios")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "13"

        cboFiltroRemuneracao.AddItem("14 - Indenizações")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "14"

        cboFiltroRemuneracao.AddItem("15 - Adicional de Desempenho")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "15"

        cboFiltroRemuneracao.AddItem("16 - Abono de Permanência")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "16"

        cboFiltroRemuneracao.AddItem("17 - 13º Salário")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "17"

        cboFiltroRemuneracao.AddItem("18 - Hora Extra")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "18"

        cboFiltroRemuneracao.AddItem("99 - Outros")
        cboFiltroRemuneracao.ItemData(cboFiltroRemuneracao.NewIndex) = "99"

    End Sub

    ''' <summary>
    ''' Fills the discount filter combo with a blank "show all" entry followed by the same codes as
    ''' the grid's type combo.
    ''' </summary>
    Sub subAlimentaComboTipoDescontoTCE()
        Call cboFiltroDescontos.Clear()
        cboFiltroDescontos.AddItem("  ")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "00"

        cboFiltroDescontos.AddItem("50 - Desconto de Adiantamentos")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "50"

        cboFiltroDescontos.AddItem("51 - Desconto do Abate Teto sobre Remuneração")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "51"

        cboFiltroDescontos.AddItem("52 - Desconto do Abate Teto sobre Férias")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "52"

        cboFiltroDescontos.AddItem("53 - Desconto do Abate Teto sobre 13º Salário")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "53"

        cboFiltroDescontos.AddItem("54 - Desconto da Contribuição Previdenciária")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "54"

        cboFiltroDescontos.AddItem("55 - Desconto do Imposto de Renda Retido na Fonte")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "55"

        cboFiltroDescontos.AddItem("59 - Desconto da 1ª Parcela do 13° Salário")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "59"

        cboFiltroDescontos.AddItem("63 - Desconto de Assistência Médica ou Odontológica")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "63"

        cboFiltroDescontos.AddItem("64 - Desconto de Férias")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "64"

        cboFiltroDescontos.AddItem("65 - Desconto de Outros Impostos e Contribuições")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "65"

        cboFiltroDescontos.AddItem("66 - Desconto da Previdência Complementar - Parte do Empregado")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "66"

        cboFiltroDescontos.AddItem("76 - Desconto de Pagamento Indevido em Meses Anteriores")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "76"

        cboFiltroDescontos.AddItem("99 - Outros Descontos Totalizados")
        cboFiltroDescontos.ItemData(cboFiltroDescontos.NewIndex) = "99"

    End Sub

#End Region

#Region "Grid DESPESAS"

#Region "Grid de Deduções sobre o Teto Remuneratório"


    ''' <summary>
    ''' Tab 2 is the deductions page, so entering the grid brings its page into view. The other
    ''' grids use 0 (remuneration) and 1 (discounts).
    ''' </summary>
    Sub trgDeducoesTetoRemun_Enter()
        Try
            SSTabVerbas.Tab = 2
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    'Valida o preenchimento do campo
    Sub trgDeducoesTetoRemun_Leave()
        Try
            supValidaCampo(trgDeducoesTetoRemun)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region


#End Region

#Region "Grid DESCONTOS"

    ''' <summary>
    ''' Removes the deleted row's verba from ctnDesconto so GravaGrades does not insert it again. A
    ''' blank or zero verba is ignored.
    ''' </summary>
    Sub trgDescontos_RowDelete(ByVal Row As Integer)
        Try
            ' Column 1 is the Verba column. Val turns an empty cell into 0, which the second
            ' condition excludes.
            If ctnDesconto.Locate("Verba", Val(trgDescontos.ColumnText(1))) And Val(trgDescontos.ColumnText(1)) > 0 Then
                ctnDesconto.Delete()
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the discount grid switches to its tab page (1).
    ''' </summary>
    Sub trgDescontos_Enter()
        Try
            SSTabVerbas.Tab = 1
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' After field validation, warns and keeps focus on the grid when the discount list holds only
    ''' a single blank row.
    ''' </summary>
    Sub trgDescontos_Leave()
        Try
            If Not supValidaCampo(trgDescontos) Then
                Exit Sub
            End If

            ' The test reads the container's current row together with its count, so it catches
            ' the case where the only row is the blank one.
            If ctnDesconto("Verba").AsInteger = 0 And ctnDesconto.Count = 1 Then
                Mensagem11()
                supVoltaCampo(trgDescontos)
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the verba lookup for the remuneration grid's Verba column. The result is placed into
    ''' the current cell through supTGItemSelect.
    ''' </summary>
    Sub trgRemuneracao_ButtonClick()
        Try

            ' Aligns the data cursor with the grid's current row before any value is written back.
            glfGridRemuneracao.Dados.Index = trgRemuneracao.RowIndex
            Select Case trgRemuneracao.ColumnIndex

                Case 1

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba"
                    glbNomeTabela = "Verba"
                    glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                    glbNomeColunas = "[Código][Descrição][Categoria]"
                    glbTamanhoColunas = "10 40 10"
                    glbRetorno = "cdVerba"

                    ' The lookup is limited to categories P and V, the same categories that
                    ' trgRemuneracao_CellValidate accepts.
                    glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P', 'V')"
                    glbSQL = glbSQL & " ORDER BY dsverba"

                    supConsultaTabela()

                    ' An empty glbItemSelect means the lookup was cancelled, and the cell is left
                    ' unchanged.
                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgRemuneracao)
                        SendKeys("{TAB}")
                        glbItemSelect = Null6
                    End If
            End Select


        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps ctnRemuneracao in step with grid deletions, so a removed verba is not saved. Rows with
    ''' no verba are ignored.
    ''' </summary>
    Sub trgRemuneracao_RowDelete(ByVal Row As Integer)
        Try

            If ctnRemuneracao.Locate("Verba", Val(trgRemuneracao.ColumnText(1))) And Val(trgRemuneracao.ColumnText(1)) > 0 Then
                ctnRemuneracao.Delete()
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#Region "Grade REMUNERAÇÃO"

    ''' <summary>
    ''' Entering the remuneration grid shows its tab page (0).
    ''' </summary>
    Sub trgRemuneracao_Enter()
        Try
            SSTabVerbas.Tab = 0
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' After field validation, warns and keeps focus on the grid when the remuneration list holds
    ''' only a single blank row.
    ''' </summary>
    Sub trgRemuneracao_Leave()
        Try

            If Not supValidaCampo(trgRemuneracao) Then
                Exit Sub
            End If

            If ctnRemuneracao("Verba").AsInteger = 0 And ctnRemuneracao.Count = 1 Then
                Mensagem11()
                supVoltaCampo(trgRemuneracao)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a remuneration cell. In the Verba column (1) the code must exist in Verba, must be
    ''' category P or V, and must not duplicate another row; the description is then filled in. In
    ''' the type column (3) the value is written to both the grid and the container. Errors go to
    ''' TrataErro.
    ''' </summary>
    Sub trgRemuneracao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRemuneracao.CellValidate
        Dim snpWork As DAORecordset
        Dim strComando As String = ""

        On Error GoTo TrataErro

        If Not supValidaCampo(trgRemuneracao) Then
            Exit Sub
        End If

        ' An empty grid has nothing to validate.
        If glfGridRemuneracao.Dados.Count <= 0 Then Exit Sub

        ' A Tag of "1" skips this validation once and resets the flag to "0".
        If trgRemuneracao.Tag = "1" Then
            trgRemuneracao.Tag = "0"
            Exit Sub
        End If

        ' Positions Dados on the row being edited, so later field reads and writes target it.
        glfGridRemuneracao.Dados.Index = Row

        Select Case col
            Case 1

                ' Count is at least 1 at this point, so an empty Verba value exits quietly, which
                ' lets the trailing blank row stay blank.
                If Value = "" And glfGridRemuneracao.Dados.Count > 0 Then
                    Exit Sub
                End If

                If Value = "" Then
                    Mensagem11()
                    Cancel = True
                    Exit Sub
                End If

                ' Val(Value) keeps the WHERE clause numeric, for example "0101" becomes 101.
                strComando = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba "
                strComando = strComando & " where cdverba = " & Val(Value)

                If Not supCreateRecordset(strComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, snpWork) Then
                    GoTo TrataErro
                End If

                If snpWork.EOF Then
                    supSMsgBox("Verba não cadastrada.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Only proventos (P) and vantagens (V) are accepted; any other category cancels
                ' the edit.
                If Not (snpWork("TpCategoria").Value = "P" Or snpWork("TpCategoria").Value = "V") Then
                    snpWork.Close()
                    supSMsgBox("Verba de categoria diferente das categorias permitidas (proventos e vantagens).", vbInformation)
                    Cancel = True
                    Exit Sub
                End If

                ' Scans the full container, not just the visible rows. If the container has 101
                ' and 202 and the user types 202 in the row holding 101, the grid row still reads
                ' 101, so the edit is rejected and 101 restored. Retyping 101 in its own row
                ' matches itself and is accepted.
                ctnRemuneracao.MoveFirst()
                While Not ctnRemuneracao.EOF
                    If ctnRemuneracao("Verba").AsInteger = Val(Value) And ctnRemuneracao("Verba").AsInteger > 0 Then

                        ' Dados.Index was set to Row above, so the decision rests on whether this
                        ' row already holds the typed code.
                        If glfGridRemuneracao.Dados.Index = Row And glfGridRemuneracao.Dados("Verba").AsInteger = Value Then
                            Exit While
                        Else
                            supSMsgBox("Verba já informada.", vbExclamation)
                            glfGridRemuneracao.Dados.Index = Row
                            Value = glfGridRemuneracao.Dados("Verba").AsInteger

                            trgRemuneracao.ColumnIndex = col
                            trgRemuneracao.Text = Value
                            Cancel = True
                            Exit Sub
                        End If

                    End If
                    ctnRemuneracao.MoveNext()
                End While

                ' The container is not changed in this branch; it gets this row's verba when the
                ' type column is validated.
                glfGridRemuneracao.Dados.Index = Row

                glfGridRemuneracao.Dados("Verba").AsInteger = Value
                glfGridRemuneracao.Dados("Descrição").AsString = snpWork("dsVerba").Value
                snpWork.Close()

            ' Writes the chosen type to the grid row, then updates the matching container row, or
            ' inserts one when the verba is not there yet.
            Case 3  'Tipo de Remuneração TCE
                glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger = Value
                ' The container row is located by Verba, so the type follows the verba even while
                ' the grid shows a filtered subset.
                If ctnRemuneracao.Locate("Verba", glfGridRemuneracao.Dados("Verba").AsInteger) Then
                    ctnRemuneracao("Tipo_Remuneração_TCE").AsInteger = glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger
                Else
                    ctnRemuneracao.Insert()
                    ctnRemuneracao("Verba").AsInteger() = glfGridRemuneracao.Dados("Verba").AsInteger
                    ctnRemuneracao("Descrição").AsInteger() = glfGridRemuneracao.Dados("Descrição").AsInteger
                    ctnRemuneracao("Tipo_Remuneração_TCE").AsInteger() = glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger
                End If
        End Select

        'Atualiza a linha
        glfGridRemuneracao.AtualizaLinha(glfGridRemuneracao.Dados.Index)

        Exit Sub

' Same recovery as Grava: 1 retries the failing statement, 2 clears the form.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select

    End Sub

#End Region

#Region "Grade DESCONTOS"

    ''' <summary>
    ''' Opens the verba lookup for the discount grid's Verba column.
    ''' </summary>
    Sub trgDescontos_ButtonClick()
        Try

            glfGridDescontos.Dados.Index = trgDescontos.RowIndex
            Select Case trgDescontos.ColumnIndex

                Case 1

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba"
                    glbNomeTabela = "Verba"
                    glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                    glbNomeColunas = "[Código][Descrição][Categoria]"
                    glbTamanhoColunas = "10 40 10"
                    glbRetorno = "cdVerba"

                    ' Only category D is offered, matching what trgDescontos_CellValidate accepts.
                    glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria = 'D'"
                    glbSQL = glbSQL & " ORDER BY dsverba"

                    supConsultaTabela()

                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgDescontos)
                        SendKeys("{TAB}")
                        glbItemSelect = Null6
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a discount cell with the same flow as the remuneration grid, except that only
    ''' category D is accepted and the type goes to Tipo_Desconto_TCE.
    ''' </summary>
    Sub trgDescontos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDescontos.CellValidate
        Dim snpWork As DAORecordset

        On Error GoTo TrataErro

        'Retorna se a linha não validar
        If Not supValidaCampo(trgDescontos) Then
            Exit Sub
        End If

        If glfGridDescontos.Dados.Count <= 0 Then Exit Sub
        If trgDescontos.Tag = "1" Then
            trgDescontos.Tag = "0"
            Exit Sub
        End If

        glfGridDescontos.Dados.Index = Row

        Select Case col
            Case 1
                If Value = "" And glfGridDescontos.Dados.Count > 0 Then
                    Exit Sub
                End If

                If Value = "" Then
                    Mensagem11()
                    Cancel = True
                    Exit Sub
                End If

                ' The SQL is built in the shared glbSQL, which each lookup sets again before use.
                glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba "
                glbSQL = glbSQL & " where cdverba = " & Val(Value)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, snpWork) Then
                    GoTo TrataErro
                End If


                If snpWork.EOF Then
                    supSMsgBox("Verba não cadastrada.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Any category other than D cancels the edit.
                If Not (snpWork("TpCategoria").Value = "D") Then
                    snpWork.Close()
                    supSMsgBox("Verba de categoria diferente da categoria permitida (desconto).", vbInformation)
                    Cancel = True
                    Exit Sub
                End If

                ' Same duplicate rule as the remuneration grid, checked against the full
                ' ctnDesconto list.
                ctnDesconto.MoveFirst()
                While Not ctnDesconto.EOF
                    If ctnDesconto("Verba").AsInteger = Val(Value) And ctnDesconto("Verba").AsInteger > 0 Then

                        If glfGridDescontos.Dados.Index = Row And glfGridDescontos.Dados("Verba").AsInteger = Value Then
                            Exit While
                        Else
                            supSMsgBox("Verba já informada.", vbExclamation)
                            glfGridDescontos.Dados.Index = Row
                            Value = glfGridDescontos.Dados("Verba").AsInteger

                            trgDescontos.ColumnIndex = col
                            trgDescontos.Text = Value
                            Cancel = True
                            Exit Sub
                        End If

                    End If
                    ctnDesconto.MoveNext()
                End While

                glfGridDescontos.Dados.Index = Row

                glfGridDescontos.Dados("Verba").AsInteger = Value
                glfGridDescontos.Dados("Descrição").AsString = snpWork("dsVerba").Value
                snpWork.Close()

            ' Stores the discount type in the grid, then in the container row for the same verba,
            ' adding that row when it is missing.
            Case 3  'Descrição TPDESCONTO TCE
                glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger = Value
                If ctnDesconto.Locate("Verba", glfGridDescontos.Dados("Verba").AsInteger) Then
                    ctnDesconto("Tipo_Desconto_TCE").AsInteger = glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger
                Else
                    ctnDesconto.Insert()
                    ctnDesconto("Verba").AsInteger() = glfGridDescontos.Dados("Verba").AsInteger
                    ctnDesconto("Descrição").AsInteger() = glfGridDescontos.Dados("Descrição").AsInteger
                    ctnDesconto("Tipo_Desconto_TCE").AsInteger() = glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger
                End If
        End Select

        'Atualiza a linha
        glfGridDescontos.AtualizaLinha(glfGridDescontos.Dados.Index)

        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select
    End Sub


#End Region

#Region "Grade DEDUÇÕES NO TETO REMUNERATÓRIO"

    ''' <summary>
    ''' Opens the verba lookup for the deductions grid, limited to categories P and V.
    ''' </summary>
    Sub trgDeducoesTetoRemun_ButtonClick()
        Try

            glfGridDeducoesTetoRemun.Dados.Index = trgDeducoesTetoRemun.RowIndex
            Select Case trgDeducoesTetoRemun.ColumnIndex

                Case 1

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba"
                    glbNomeTabela = "Verba"
                    glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                    glbNomeColunas = "[Código][Descrição][Categoria]"
                    glbTamanhoColunas = "10 40 10"
                    glbRetorno = "cdVerba"

                    ' Same category filter as trgDeducoesTetoRemun_CellValidate, so lookup picks
                    ' are not rejected on category.
                    glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V')"
                    glbSQL = glbSQL & " ORDER BY dsverba"

                    supConsultaTabela()

                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgDeducoesTetoRemun)
                        SendKeys("{TAB}")
                        glbItemSelect = Null6
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the deductions grid's Verba column: the code must exist, must be category P or V,
    ''' and must not appear in any other row of the grid. Only column 1 is handled.
    ''' </summary>
    Sub trgDeducoesTetoRemun_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDeducoesTetoRemun.CellValidate
        Dim snpWork As DAORecordset
        Dim strComando As String = ""

        On Error GoTo TrataErro

        'Retorna se a linha não validar
        If Not supValidaCampo(trgDeducoesTetoRemun) Then
            Exit Sub
        End If

        If glfGridDeducoesTetoRemun.Dados.Count <= 0 Then Exit Sub
        If trgDeducoesTetoRemun.Tag = "1" Then
            trgDeducoesTetoRemun.Tag = "0"
            Exit Sub
        End If

        glfGridDeducoesTetoRemun.Dados.Index = Row

        Select Case col
            Case 1

                If Value = "" And glfGridDeducoesTetoRemun.Dados.Count > 0 Then
                    Exit Sub
                End If

                If Value = "" Then
                    Mensagem11()
                    Cancel = True
                    Exit Sub
                End If

                strComando = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba "
                strComando = strComando & " where cdverba = " & Val(Value)

                If Not supCreateRecordset(strComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, snpWork) Then
                    GoTo TrataErro
                End If

                If snpWork.EOF Then
                    supSMsgBox("Verba não cadastrada.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                If Not (snpWork("TpCategoria").Value = "P" Or snpWork("TpCategoria").Value = "V") Then
                    snpWork.Close()
                    supSMsgBox("Verba de categoria diferente das categorias permitidas (proventos e vantagens).", vbInformation)
                    Cancel = True
                    Exit Sub
                End If

                ' With no container, the duplicates are searched in the grid's own Dados. Any
                ' other row holding the same code rejects the edit.
                glfGridDeducoesTetoRemun.Dados.MoveFirst()
                While Not glfGridDeducoesTetoRemun.Dados.EOF
                    ' With rows holding 101 and 202, typing 202 in the first row matches the
                    ' second row (index not equal to Row) and is cancelled.
                    If glfGridDeducoesTetoRemun.Dados.Fields("Verba").AsInteger = Val(Value) And glfGridDeducoesTetoRemun.Dados.Index <> Row Then
                        supSMsgBox("Verba já informada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridDeducoesTetoRemun.Dados.MoveNext()
                End While

                ' The scan moved the cursor, so it is put back on the edited row before writing.
                glfGridDeducoesTetoRemun.Dados.Index = Row

                glfGridDeducoesTetoRemun.Dados("Verba").AsInteger = Value
                glfGridDeducoesTetoRemun.Dados("Descrição").AsString = snpWork("dsVerba").Value
                snpWork.Close()
        End Select

        'Atualiza a linha
        glfGridDeducoesTetoRemun.AtualizaLinha(glfGridDeducoesTetoRemun.Dados.Index)

        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select
    End Sub

#End Region

#End Region

#Region "Rotinas de tabelas independentes"

    ''' <summary>
    ''' Rewrites the three child tables for glfCompetencia.ID by deleting existing rows and
    ''' inserting the current ones. Remuneration and discounts come from their containers, with
    ''' visible grid types merged in first when a filter is active; deductions come from the grid.
    ''' It returns False at the first failed insert, and Grava then rolls back.
    ''' </summary>
    Private Function GravaGrades() As Boolean

        GravaGrades = False

        ' A new month has ID 0 until its header row exists. Grava inserts it first, so reloading
        ' here picks up the new ID.
        If glfCompetencia.ID = 0 Then
            CarregaCompetencia(Format6(("01/" & mskdtCompetencia.FormattedText), "dd/mm/yyyy"))
        End If

        '-------------------------------------------------------------------------------------------------------
        '---REMUNERAÇÃO
        '-------------------------------------------------------------------------------------------------------

        If Not supCreateRecordset("Delete " & _
                              "From TCMG_VERBA_REMUNERACAO " & _
                              "Where FK_TCMG_COMPETENCIA = " & glfCompetencia.ID,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma, snpWork) Then
        End If

        ' While filtered, the grid holds only a subset, so its types are merged into the container
        ' and any grid verba missing from it is added before the save.
        If cboFiltroRemuneracao.ListIndex > 0 Then
            glfGridRemuneracao.Dados.MoveFirst()

            While Not glfGridRemuneracao.Dados.EOF
                If ctnRemuneracao.Locate("Verba", glfGridRemuneracao.Dados("Verba").AsInteger) Then
                    ctnRemuneracao("Tipo_Remuneração_TCE").AsInteger = glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger
                Else
                    ctnRemuneracao.Insert()
                    ctnRemuneracao("Verba").AsInteger() = glfGridRemuneracao.Dados("Verba").AsInteger
                    ctnRemuneracao("Descrição").AsInteger() = glfGridRemuneracao.Dados("Descrição").AsInteger
                    ctnRemuneracao("Tipo_Remuneração_TCE").AsInteger() = glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger
                End If
                glfGridRemuneracao.Dados.MoveNext()
            End While
        End If

        ' The container is walked in full, so rows hidden by a filter are saved as well.
        ctnRemuneracao.MoveFirst()

        While Not ctnRemuneracao.EOF

            ' Rows with Verba 0, such as the trailing blank row, are skipped.
            If ctnRemuneracao("Verba").AsInteger > 0 Then

                If Not supCreateRecordset("Insert Into TCMG_VERBA_REMUNERACAO (" & _
                                      " FK_TCMG_COMPETENCIA," & _
                                      " CD_VERBA," & _
                                      " CD_TIPOREMUNERACAOTCE" & _
                                      " ) VALUES (" & _
                                      glfCompetencia.ID & "," & _
                                      ctnRemuneracao("Verba").AsInteger & "," & _
                                      ctnRemuneracao("Tipo_Remuneração_TCE").AsInteger & _
                                      " ) ",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
                    Exit Function
                End If
            End If

            ctnRemuneracao.MoveNext()
        End While

        '-------------------------------------------------------------------------------------------------------
        '---DESCONTOS
        '-------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("Delete " & _
                              "From TCMG_VERBA_DESCONTO " & _
                              "Where FK_TCMG_COMPETENCIA = " & glfCompetencia.ID,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma, snpWork) Then
        End If

        ' Same merge as for remuneration, applied to discounts when a discount filter is active.
        If cboFiltroDescontos.ListIndex > 0 Then
            glfGridDescontos.Dados.MoveFirst()

            While Not glfGridDescontos.Dados.EOF
                If ctnDesconto.Locate("Verba", glfGridDescontos.Dados("Verba").AsInteger) Then
                    ctnDesconto("Tipo_Desconto_TCE").AsInteger = glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger
                Else
                    ctnDesconto.Insert()
                    ctnDesconto("Verba").AsInteger() = glfGridDescontos.Dados("Verba").AsInteger
                    ctnDesconto("Descrição").AsInteger() = glfGridDescontos.Dados("Descrição").AsInteger
                    ctnDesconto("Tipo_Desconto_TCE").AsInteger() = glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger
                End If
                glfGridDescontos.Dados.MoveNext()
            End While

        End If

        ' Inserts every discount row with a real verba, including rows hidden by the filter.
        ctnDesconto.MoveFirst()

        While Not ctnDesconto.EOF

            If ctnDesconto("Verba").AsInteger > 0 Then

                If Not supCreateRecordset("Insert Into TCMG_VERBA_DESCONTO (" & _
                                      " FK_TCMG_COMPETENCIA," & _
                                      " CD_VERBA," & _
                                      " CD_TIPODESCONTOTCE" & _
                                      " ) VALUES (" & _
                                      glfCompetencia.ID & "," & _
                                      ctnDesconto("Verba").AsInteger & "," & _
                                      ctnDesconto("Tipo_Desconto_TCE").AsInteger & _
                                      " ) ",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
                    Exit Function
                End If
            End If

            ctnDesconto.MoveNext()
        End While

        '-------------------------------------------------------------------------------------------------------
        '---DEDUÇÕES SOBRE O TETO REMUNERATÓRIO
        '-------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("Delete " & _
                              "From TCMG_VERBA_DEDUCOES_TETO_REMUN " & _
                              "Where FK_TCMG_COMPETENCIA = " & glfCompetencia.ID,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma, snpWork) Then
        End If

        ' Deductions are saved directly from the grid rows; the blank row is skipped by the Verba
        ' > 0 test.
        glfGridDeducoesTetoRemun.Dados.MoveFirst()

        While Not glfGridDeducoesTetoRemun.Dados.EOF

            If glfGridDeducoesTetoRemun.Dados("Verba").AsInteger > 0 Then

                If Not supCreateRecordset("Insert Into TCMG_VERBA_DEDUCOES_TETO_REMUN (" & _
                                      " FK_TCMG_COMPETENCIA," & _
                                      " CD_VERBA" & _
                                      " ) VALUES (" & _
                                      glfCompetencia.ID & "," & _
                                      glfGridDeducoesTetoRemun.Dados("Verba").AsInteger & _
                                      " ) ",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
                    Exit Function
                End If
            End If

            glfGridDeducoesTetoRemun.Dados.MoveNext()
        End While

        ' Reached only when every insert succeeded.
        GravaGrades = True

    End Function

    ''' <summary>
    ''' Deletes the three child sets for glfCompetencia.ID and returns True. The individual delete
    ''' results are not inspected.
    ''' </summary>
    Private Function ExcluiGrades() As Boolean

        '-------------------------------------------------------------------------------------------------------
        '---REMUNERAÇÃO
        '-------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("Delete " &
                              "From TCMG_VERBA_REMUNERACAO " &
                              "Where FK_TCMG_COMPETENCIA = " & glfCompetencia.ID,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
        End If
        '-------------------------------------------------------------------------------------------------------
        '---DESCONTOS
        '-------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("Delete " &
                              "From TCMG_VERBA_DESCONTO " &
                              "Where FK_TCMG_COMPETENCIA = " & glfCompetencia.ID,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
        End If

        '-------------------------------------------------------------------------------------------------------
        '---DEDUÇÕES SOBRE O TETO REMUNERATÓRIO
        '-------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("Delete " &
                              "From TCMG_VERBA_DEDUCOES_TETO_REMUN " &
                              "Where FK_TCMG_COMPETENCIA = " & glfCompetencia.ID,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetAction, glbPlataforma) Then
        End If

        ' Returns True regardless of the delete results above, so sbbButtonBar_Exclui rolls back
        ' only when the header delete fails or an exception is raised.
        ExcluiGrades = True

    End Function

    ''' <summary>
    ''' Seeds a month with no saved data. The remuneration grid gets every P/V verba and the
    ''' discount grid a selected set of verbas, all with type 0, each followed by a blank entry row,
    ''' and both containers are rebuilt from the grids. The deductions grid is only resized and
    ''' enabled.
    ''' </summary>
    Private Sub subCargaVerbasRemuneracao_DescontosObrigatorios()
        Dim rs As DAORecordset

        'rotina para incluir automaticamente as verbas padrões na grade de remuneração/desconto em uma nova competência
        Try

            ' Emptying the grid first means earlier rows are never mixed with the defaults.
            glfGridRemuneracao.Dados.DeleteAll()
            If Not supCreateRecordset(" SELECT V.cdverba, V.dsverba FROM Verba V" _
                                  & " Where V.tpCategoria in ('P','V')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If
            While Not rs.EOF
                glfGridRemuneracao.Dados.Insert()
                glfGridRemuneracao.Dados("Verba").AsInteger = rs("cdVerba").Value
                glfGridRemuneracao.Dados("Descrição").AsString = rs("dsVerba").Value
                glfGridRemuneracao.Dados("Tipo_Remuneração_TCE").AsInteger = 0

                rs.MoveNext()
            End While
            rs.Close()

            ' The trailing blank row comes after the defaults, as in GradeCarrega.
            glfGridRemuneracao.Editavel = True
            glfGridRemuneracao.Dados.Insert()
            trgRemuneracao.Rows = glfGridRemuneracao.Dados.Count
            trgRemuneracao.Refresh()
            trgRemuneracao.Enabled = True

            ' The container is rebuilt from the seeded grid, so a save right away writes the
            ' default verbas.
            If Not ctnRemuneracao Is Nothing Then
                ctnRemuneracao = Nothing
            End If
            ctnRemuneracao = New clsContainer
            ctnRemuneracao.LoadFromContainer(glfGridRemuneracao.Dados)


            ' Clears any discount rows left from a previous competência before the defaults are
            ' added.
            glfGridDescontos.Dados.DeleteAll()


            ' AND binds tighter than OR. Category D verbas outside the listed codes are included,
            ' and so is any verba reached through VINCULOEMPREGATICIOVERBA from
            ' TipoFundoPrevidencia's cdVerbaDescFolha, cdVerbaDescFerias or cdVerbaDesc13Slr,
            ' whatever its category or code. DISTINCT stops a verba matched by several branches
            ' from appearing twice.
            If Not supCreateRecordset(" SELECT DISTINCT V.cdVerba, V.dsverba FROM Verba V" _
               & " WHERE V.tpCategoria = 'D'" _
               & " AND V.cdverba <> 1245 " _
               & " AND V.cdverba <> 533 " _
               & " AND V.cdverba <> 532 " _
               & " AND V.cdverba <> 535 " _
               & " AND V.cdverba <> 566 " _
               & " AND V.cdverba <> 578 " _
               & " OR (  V.cdverba IN (SELECT DISTINCT cdverbadestino" _
               & "                          From VINCULOEMPREGATICIOVERBA" _
               & "                          WHERE  cdVerbaOrigem IN (SELECT distinct cdVerbaDescFolha" _
               & "                   FROM   TipoFundoPrevidencia T )" _
               & "              )" _
               & " OR  V.cdverba IN (SELECT DISTINCT cdverbadestino" _
               & "                          From VINCULOEMPREGATICIOVERBA" _
               & "                          WHERE  cdVerbaOrigem IN (SELECT distinct cdVerbaDescFerias" _
               & "                      FROM   TipoFundoPrevidencia T)" _
               & "                 )" _
               & " OR  V.cdverba IN (SELECT DISTINCT cdverbadestino" _
               & "                          From VINCULOEMPREGATICIOVERBA" _
               & "                          WHERE  cdVerbaOrigem IN (SELECT distinct cdVerbaDesc13Slr" _
               & "                      FROM   TipoFundoPrevidencia T )" _
               & "                 )" _
               & "    )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            ' Each seeded discount starts with type 0, the blank combo entry.
            While Not rs.EOF
                glfGridDescontos.Dados.Insert()
                glfGridDescontos.Dados("Verba").AsInteger = rs("cdVerba").Value
                glfGridDescontos.Dados("Descrição").AsString = rs("dsVerba").Value
                glfGridDescontos.Dados("Tipo_Desconto_TCE").AsInteger = 0

                rs.MoveNext()
            End While
            rs.Close()
            glfGridDescontos.Editavel = True
            glfGridDescontos.Dados.Insert()
            trgDescontos.Rows = glfGridDescontos.Dados.Count
            trgDescontos.Refresh()
            trgDescontos.Enabled = True

            ' The discount container is rebuilt from the seeded rows, blank row included;
            ' GravaGrades skips that row.
            If Not ctnDesconto Is Nothing Then
                ctnDesconto = Nothing
            End If
            ctnDesconto = New clsContainer

            ctnDesconto.LoadFromContainer(glfGridDescontos.Dados)

            ' The deductions grid keeps whatever rows it already had, normally none after
            ' LimpaForm, and is only resized and enabled.
            trgDeducoesTetoRemun.Rows = glfGridDeducoesTetoRemun.Dados.Count
            trgDeducoesTetoRemun.Refresh()
            trgDeducoesTetoRemun.Enabled = True

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the TCMG_COMPETENCIA row whose date equals parDtCompetencia and fills glfCompetencia
    ''' from it. It returns True when found; when nothing is found, or the query fails, it returns
    ''' False and leaves the snapshot as it was.
    ''' </summary>
    Private Function CarregaCompetencia(parDtCompetencia As String) As Boolean
        Dim strSQL As String
        Dim rs As DAORecordset

        CarregaCompetencia = False
        strSQL = "SELECT * FROM TCMG_COMPETENCIA"
        ' parDtCompetencia is reformatted as a #mm/dd/yyyy# literal; "01/03/2024" becomes
        ' #03/01/2024#.
        If Not supCreateRecordset(strSQL _
            & " WHERE DT_COMPETENCIA = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.tpTipoRecordsetDynaset, glbPlataforma, rs) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' Only a found row changes the snapshot, so a missing month keeps whatever an earlier load
        ' left there.
        If Not rs.EOF Then
            glfCompetencia.ID = rs("ID").Value
            glfCompetencia.DtCompetencia = rs("DT_COMPETENCIA").Value
            glfCompetencia.vlTeto = rs("VL_TETOREMUNERATORIO").Value
            glfCompetencia.dsJustificativa = rs("DS_JUSTIFICATIVA").Value

            ' Law data is read only for years after 2017 with a non-null publication date.
            ' Otherwise it is reset to "" and 0, so the comparisons in the law field handlers see
            ' "no law".
            If Year(parDtCompetencia) > 2017 Then
                If Not IsNull(rs("DT_PUBLICACAO_LEI").Value) Then
                    glfCompetencia.dtPublicacaoLei = rs("DT_PUBLICACAO_LEI").Value
                    glfCompetencia.numeroLei = rs("NR_LEI_TETO").Value
                Else
                    glfCompetencia.dtPublicacaoLei = ""
                    glfCompetencia.numeroLei = 0
                End If
            Else
                glfCompetencia.dtPublicacaoLei = ""
                glfCompetencia.numeroLei = 0
            End If

            CarregaCompetencia = True
        End If

        ' The recordset is closed on both the found and the not-found paths.
        rs.Close()

    End Function

    ''' <summary>
    ''' Shared warning for the rule that at least one verba is required, used by the grid leave
    ''' handlers, the cell validation and Grava.
    ''' </summary>
    Private Sub Mensagem11()
        supSMsgBox("É obrigatório o preenchimento de no mínimo uma verba.", vbExclamation)
    End Sub

#End Region

#Region "Structures"

    ''' <summary>
    ''' Holds one TCMG_COMPETENCIA row. The dates are kept as strings and compared as text against
    ''' the mask fields.
    ''' </summary>
    Friend Structure typCompetencia
        ''' <summary>
        ''' Used as the FK_TCMG_COMPETENCIA value for every child row. A value of 0 means no row is
        ''' loaded.
        ''' </summary>
        Dim ID As Double
        Dim DtCompetencia As String
        Dim vlTeto As Double
        Dim dsJustificativa As String
        ''' <summary>
        ''' An empty string here, with numeroLei 0, means the record has no law data or belongs to a
        ''' year up to 2017.
        ''' </summary>
        Dim dtPublicacaoLei As String
        Dim numeroLei As Double

    End Structure

#End Region

End Class
