' Parameter form for searching revenue (Receita) records. The user fills optional filters for
' managing unit, revenue nature, resource source and application code, and the search button turns
' them into a SQL query over DATAVIEW_RECEITA joined with UnidadeGestora. Form_Load loads the
' exercise year's parameters and input masks and works out the all-nines codes that stand for
' every source or every application. Each field has a lookup button that passes a filter through
' glbWhere, reads the chosen row from glbItemSelect and then resets it, plus a Leave handler that
' validates the code and fills its description. When a search returns a row, the form unloads and
' leaves that row in glbItemSelect.
#Region " Imports "

Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
#End Region

Partial Public Class frmParametroConsutaReceita
#Region " Variáveis Globais "

    ''' <summary>
    ''' All-nines code meaning every resource source, built in Form_Load with one digit per
    ''' character of the source mask.
    ''' </summary>
    Private locTodasFonteRecurso As Integer
    ''' <summary>
    ''' All-nines code meaning every application code, with one digit per non-dot character of the
    ''' application mask.
    ''' </summary>
    Private locTodosCodigoAplicacao As Integer
    Private locNivelRetorno As Short
    Private locCodigoAplicacao As Integer
    Private glfParametros As clsParametrosPL
    Private glfNaturezaReceita As clsNaturezaReceita
    Private glfBDNaturezaReceita As clsObjBancoDados
    ''' <summary>
    ''' Mask for typing the application code. It is the application-code mask or the FR-detail mask,
    ''' depending on the parameters, and it is empty when neither is used.
    ''' </summary>
    Private glfMascaraAplicacao As String = ""
    ''' <summary>
    ''' Edit mask of the revenue nature, taken from the nature's validity for 1 January of the
    ''' exercise year.
    ''' </summary>
    Private glfMascaraReceita As String = ""

#End Region
    ''' <summary>
    ''' Comma-separated list of unit codes. A non-empty list is added to every unit filter as an IN
    ''' (...) clause, and a single code also fixes and locks the unit field.
    ''' </summary>
    Public Property UG As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Métodos do Form "

    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)

        Dim lngLoop As Short

        Try


            glbContextIDFuncao = 0

            Call supAtribuiPermissaoBotoes(Me)

            Call supCentralizaForm(Me)

            Call supTornaLabelTransparente(Me)

            glfParametros = New clsParametrosPL

            ' Parameters and nature validity are both loaded for 1 January of glbExercicio, so
            ' masks and levels follow the exercise year.
            Call glfParametros.CarregaVigencia("01/01/" & glbExercicio)

            glfNaturezaReceita = New clsNaturezaReceita
            glfBDNaturezaReceita = New clsObjBancoDados
            ' Binds the database object to glfNaturezaReceita, so sbbButtonBar_Consulta can later
            ' read the loaded nature record through glfBDNaturezaReceita.Dados.
            glfBDNaturezaReceita.Inicializar(glfNaturezaReceita, enuBancoFinanceira.PPA)

            glfNaturezaReceita.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & glbExercicio)

            glfMascaraReceita = glfNaturezaReceita.VigenciaNaturezaReceita.funRetornaMascaraEdicao()


            ' Application code takes precedence over FR detail when both are enabled. If neither
            ' is enabled the mask stays empty.
            glfMascaraAplicacao = ""
            If glfParametros.UtilizaCodigoAplicacao Then
                glfMascaraAplicacao = glfParametros.MascaraCodigoAplicacao
            Else
                If glfParametros.UtilizaDetalhamentoFR Then
                    glfMascaraAplicacao = glfParametros.MascaraDetalhamentoFR
                End If
            End If

            mskCdFonteRecurso.Mask = glfParametros.MascaraFonteRecursos

            ' The Integer starts at 9, and each pass concatenates "9" and converts the result
            ' back. A 4-character source mask loops 3 times, giving 9999.
            locTodasFonteRecurso = 9

            For lngLoop = 1 To VB6Methods.Len6(glfParametros.MascaraFonteRecursos) - 1
                locTodasFonteRecurso = locTodasFonteRecurso & "9"
            Next

            locTodosCodigoAplicacao = 9

            ' Dots are removed before counting. A mask of 7 characters without dots loops 6 times
            ' and gives 9999999.
            For lngLoop = 1 To VB6Methods.Len6(Trim(Replace(glfParametros.MascaraCodigoAplicacao, ".", ""))) - 1
                locTodosCodigoAplicacao = locTodosCodigoAplicacao & "9"
            Next

            mskCdFonteRecurso.Visible = (glbidUtilizaFonteRecurso <> enuidUtilizaFonteRecurso.enuNaoUsaFonteRecurso)

            mskCodigoAplicacao.Visible = glbidUtilizaAplicacao <> enuidAplicacao.Ambos

            ' Under Audesp the same field is labelled as application code, otherwise as source
            ' detail.
            mskCodigoAplicacao.Caption = If(glbUsaAudesp, "Código de Aplicação:", "Detalhamento da Fonte:")

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call subAssociaUGFiltro()

            ' Starts the session with an empty filter, because sbbButtonBar_Consulta appends its
            ' conditions to whatever glbWhere holds.
            glbWhere = ""

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub subAssociaUGFiltro()
        ' Only a single unit (no comma) is formatted to four digits, e.g. "12" becomes "0012", and
        ' locked. A list of several units leaves the field editable.
        If UG <> "" Then
            If InStr(UG, ",") = 0 Then
                mskcdUG.Text = VB6Methods.Format6(Val(UG), "0000", 0, 0)
                mskcdUG.Text = funBuscaUG(mskcdUG.Text, True, "")
                mskcdUG.Enabled = False
            End If
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Hides the form before the shared objects are released.
        MyBase.Hide()

        glfParametros = Nothing

        glfNaturezaReceita = Nothing

        glfBDNaturezaReceita = Nothing

    End Sub


#End Region

#Region " Métodos da Unidade Gestora "

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' 9999 is handled as access to every unit: the lookup then lists codes below 9998, and
        ' mskcdUG_Leave skips its per-user check.
        If glbPermissaoUG = 9999 Then
            glbWhere = "cdUnidadeGestora < 9998"
        Else
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG
        End If

        If UG <> "" Then
            ' Narrows the lookup to the units passed in UG, on top of the permission filter.
            glbWhere = glbWhere & " AND cdUnidadeGestora IN (" & UG & ")"
        End If

        Call funConsultaTabela("UnidadeGestora", True)
        mskcdUG.Enabled = True
        mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads the picked code with zeros to four characters, e.g. "7" becomes "0007".
            mskcdUG.Text = VB6Methods.String6(4 - VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If supValidaCampo(mskcdUG) Then

            If Trim(mskcdUG.Text) <> "" Then
                mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
                ' When UG is set, the unit must also be in that list. An empty description means
                ' the code was not found, and focus goes back to the field.
                mskcdUG.Description = funBuscaUG(mskcdUG.Text, True, If(UG = "", "", "cdUnidadeGestora IN (" & UG & ")"))

                If Trim(mskcdUG.Description) = "" Then
                    subVoltaCampo(mskcdUG)
                ElseIf glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", 64)
                    subVoltaCampo(mskcdUG)
                End If
            End If
        End If

    End Sub

#End Region

#Region " Métodos da Categoria Econômica "

    Private Sub txtcdCatEconomica_ButtonClick() Handles txtcdCatEconomica.ButtonClick

        Try

            Dim objConsulta As New clsConsulta
            objConsulta.Tipo = enuTipoConsulta.NaturezaReceita
            objConsulta.DataVigencia = "01/01/" & glbExercicio
            objConsulta.SelecaoMultipla = False
            If objConsulta.Consultar(0) Then
                ' Stores the picked nature code without its mask. It is masked again by
                ' txtcdCatEconomica_Leave.
                txtcdCatEconomica.Text = supTiraMascara(objConsulta.Registros("cdNaturezaReceita").AsString, locNivelRetorno)
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
            objConsulta = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub txtcdCatEconomica_Enter() Handles txtcdCatEconomica.Enter
        ' The code is edited without mask characters and is only re-masked on Leave.
        txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
    End Sub

    Private Sub txtcdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles txtcdCatEconomica.KeyPress

        txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
        ' Only digits and backspace are accepted.
        If (KeyAscii < Asc("0") Or KeyAscii > Asc("9")) And KeyAscii <> vbKeyBack Then KeyAscii = 0

        ' Blocks further digits once the text reaches the length of the unmasked nature mask.
        ' Typing over a selection or deleting with backspace is still allowed.
        If (VB6Methods.Len6(Trim(txtcdCatEconomica.Text)) = VB6Methods.Len6(supTiraMascara(glfMascaraReceita, locNivelRetorno))) And txtcdCatEconomica.TextBox.SelLength = 0 And KeyAscii <> vbKeyBack Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtcdCatEconomica_Leave() Handles txtcdCatEconomica.Leave
        If supValidaCampo(txtcdCatEconomica) Then

            If Trim(txtcdCatEconomica.Text) = "" Then
                txtcdCatEconomica.Clear()
            Else
                ' Applies the nature mask before the lookup, so the description is searched with
                ' the formatted code.
                txtcdCatEconomica.Text = glfNaturezaReceita.VigenciaNaturezaReceita.EditaFormataConteudoMascara(txtcdCatEconomica.Text)

                txtcdCatEconomica.Description = fugRetornadsCatNaturezaReceita(txtcdCatEconomica.Text, "", False, 0)

                If txtcdCatEconomica.Description = "" Then
                    supSMsgBox("M1031 - Natureza da Receita não cadastrada.", vbExclamation)
                    subVoltaCampo(txtcdCatEconomica)
                End If
            End If
        End If

    End Sub

#End Region

#Region " Métodos da Fonte de Recurso "

    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick
        ' When both conditions hold, the Audesp range 1 to 7 replaces the ES filter because it is
        ' assigned afterwards.
        If glbUFPrefeitura = "ES" And glbExercicio >= 2006 Then
            glbWhere = " where cdFonteRecurso > 0"
        End If

        If glbUsaAudesp And glbExercicio >= 2007 Then
            glbWhere = " WHERE (cdFonteRecurso >= 1 AND cdFonteRecurso <= 7) "
        End If

        Call funConsultaTabela("FonteRecurso", True)
        If glbItemSelect <> "" Then
            mskCdFonteRecurso.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave

        If supValidaCampo(mskCdFonteRecurso) = True Then

            If mskCdFonteRecurso.Text <> "" Then
                ' The all-nines code stands for every source. It is shown as "Todas" and no lookup
                ' is done.
                If Val(mskCdFonteRecurso.Text) = locTodasFonteRecurso Then
                    lblDsFonteRecurso.Caption = "Todas"
                Else

                    ' Val drops leading zeros, e.g. "0012" becomes "12", before the field is
                    ' validated again and looked up.
                    mskCdFonteRecurso.Text = Val(mskCdFonteRecurso.Text)
                    If supValidaCampo(mskCdFonteRecurso) = True Then
                        ' The description is cut to its first 37 characters. An empty result sends
                        ' focus back to the field.
                        lblDsFonteRecurso.Caption = Strings.Left(funBuscaFonteRecurso(mskCdFonteRecurso.Text, True, False, 0, ""), 37)

                        'Se não encontrar retorna ao campo
                        If lblDsFonteRecurso.Caption = "" Then
                            subVoltaCampo(mskCdFonteRecurso)
                        End If
                    End If
                End If
            End If
        End If


    End Sub

#End Region

#Region " Métodos da Código de Aplicação "


    Private Sub mskCodigoAplicacao_ButtonClick() Handles mskCodigoAplicacao.ButtonClick

        ' Lists only codes of the application type.
        glbWhere = "idAplicacao = " & enuidAplicacao.Aplicacao
        Call funConsultaTabela("CodigoAplicacao", True)
        If glbItemSelect <> "" Then
            mskCodigoAplicacao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            subVoltaCampo(mskCodigoAplicacao)
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub


    Private Sub mskCodigoAplicacao_Enter() Handles mskCodigoAplicacao.Enter


    End Sub

    Private Sub mskCodigoAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskCodigoAplicacao.KeyPress

        ' supDigitaMascara handles the key against the application mask first. Any key that is
        ' still not a digit or backspace is then discarded.
        supDigitaMascara(mskCodigoAplicacao, KeyAscii, glfMascaraAplicacao)

        If (KeyAscii < Asc("0") Or KeyAscii > Asc("9")) And KeyAscii <> vbKeyBack Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub mskCodigoAplicacao_Leave() Handles mskCodigoAplicacao.Leave

        If supValidaCampo(mskCodigoAplicacao) Then
            If mskCodigoAplicacao.Text = funRetornaCodigoTodosAplicacao("") Then
                lblDsCodigoAplicacao.Caption = "Todos"
                mskCodigoAplicacao.Text = funEditaCodigoAplicacao(mskCodigoAplicacao.Text)
            Else
                If mskCodigoAplicacao.Text <> "" Then
                    ' When funTrataLostFocusCdAplicacao returns True, the code is rejected and
                    ' focus goes back to the field.
                    If funTrataLostFocusCdAplicacao(mskCodigoAplicacao, lblDsCodigoAplicacao, -1, enuidAplicacao.Aplicacao, 0, locCodigoAplicacao, False, True, True) Then
                        subVoltaCampo(mskCodigoAplicacao)
                    End If
                End If
            End If
        End If

    End Sub

#End Region

#Region " Métodos da Barra de Botões "

    ''' <summary>
    ''' Every condition is appended with a leading AND, because the base query built below already
    ''' has a WHERE clause with the Receita/UnidadeGestora join.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Try

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'Where da Unidade Gestora
            If Trim(mskcdUG.Text) <> "" Then
                glbWhere = glbWhere & " AND Unidadegestora.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If
            If UG <> "" Then
                glbWhere = glbWhere & " AND Receita.cdUnidadeGestora IN ( " & UG & ")"
            End If

            'Where da Categoria Econômica
            If Trim(txtcdCatEconomica.Text) <> "" Then
                ' Loads the typed nature code so that its level count and stored code can be read
                ' through glfBDNaturezaReceita.
                glfNaturezaReceita.CarregaNaturezaReceita(VB6SpecialMethods.ByVal6(txtcdCatEconomica.Text), True)

                Call glfNaturezaReceita.VigenciaNaturezaReceita.BDNatReceitaNiveis.CarregaRegistro(PPANaturezaReceitaNivel.idNaturezaReceitaNivel & "=" & _
                                                                    glfBDNaturezaReceita.Dados.Fields(PPANaturezaReceita.idNaturezaReceitaNivel).AsString, True)

                ' Adds one condition per level up to the nature's NrNivel. For a level-2 nature,
                ' levels 1 and 2 of Receita.cdNaturezaReceita must equal those of the chosen code,
                ' so all revenues below it match.
                For i As Short = 1 To CShort(glfNaturezaReceita.VigenciaNaturezaReceita.BDNatReceitaNiveis.Dados.Fields(PPANaturezaReceitaNivel.NrNivel).AsInteger)

                    glbWhere = glbWhere & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Receita.cdNaturezaReceita, " & i & ") = " & _
                      funRetornaNivel(glfBDNaturezaReceita.Dados.Fields(PPANaturezaReceita.cdNaturezaReceita).AsString(), i)
                Next
            End If
            'Where do Receita
            If Trim(mskCdFonteRecurso.Text) <> "" Then
                ' The all-nines source code means no source filter.
                If Trim(mskCdFonteRecurso.Text) <> locTodasFonteRecurso Then
                    glbWhere = glbWhere & " and cdFonteRecurso  = " & Val(mskCdFonteRecurso.Text)
                End If
            End If

            If Trim(mskCodigoAplicacao.Text) <> "" Then

                ' And binds tighter than Or, so the filled-in check applies to the application
                ' type, or to FR detail when fugExisteDetalhamentoFonteZero is false.
                If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Or _
                    glbidUtilizaAplicacao = enuidAplicacao.DetalhamentoFR And Not fugExisteDetalhamentoFonteZero() Then
                    If Not supNumericoPreenchido(mskCodigoAplicacao, False) Then Exit Sub
                End If

                ' The all-nines application code means no filter. Otherwise the code is compared
                ' without its mask.
                If supTiraMascara(mskCodigoAplicacao.Text) <> locTodosCodigoAplicacao Then
                    glbWhere = glbWhere & " and cdAplicacaoTC = " & Val(supTiraMascara(mskCodigoAplicacao.Text))
                End If
            End If

            ' These globals configure sugConsultaTabela: connection, title, tables, and cdReceita
            ' as the returned column.
            glbConnect = glbDatabaseMvtoODBC.Connect

            glbTituloConsulta = "Receita"

            glbNomeTabela = "DATAVIEW_RECEITA UnidadeGestora"

            glbRetorno = "cdReceita"

            'Campos de Retorno da Consulta
            If glbidUtilizaAplicacao = enuidAplicacao.Ambos Then
                glbCampo = "UG cdReceita cdFonteRecurso cdNaturezaReceita @dsNaturezaReceita"
                glbNomeColunas = "[U.G.] [Código] [Fonte] [Natureza] [Descrição]"
                glbTamanhoColunas = "5 7 6 28 40"
            Else
                glbCampo = "UG cdReceita cdFonteRecurso cdAplicacaoTC cdNaturezaReceita @dsNaturezaReceita"
                glbNomeColunas = "[U.G.] [Código] [Fonte]"
                If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                    glbNomeColunas = glbNomeColunas & " [Aplicação] "
                Else
                    glbNomeColunas = glbNomeColunas & " [Detalhamento] "
                End If
                glbNomeColunas = glbNomeColunas & "[Natureza] [Descrição]"
                glbTamanhoColunas = "5 7 6 12 28 40"
            End If

            'Where Agrupado para a Consulta
            glbSQL = "SELECT Receita.cdUnidadeGestora AS UG, cdReceita, "
            glbSQL = glbSQL & " Receita.cdFonteRecurso, Receita.cdAplicacaoTC,"
            glbSQL = glbSQL & " Receita.cdNaturezaReceita,"
            glbSQL = glbSQL & " Receita.dsNaturezaReceita "
            glbSQL = glbSQL & " FROM DATAVIEW_RECEITA as Receita, UnidadeGestora "
            glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            If glbWhere <> "" Then
                glbSQL = glbSQL & glbWhere & " "
            End If
            glbSQL = glbSQL & " ORDER BY Receita.cdUnidadeGestora, Receita.cdNaturezaReceita"

            Call sugConsultaTabela(glbSQL)

            ' An empty pick clears the filters and refocuses the unit field, or the nature field
            ' when the unit is locked. A pick closes the form and leaves the row in glbItemSelect.
            If (Trim(glbItemSelect) = "") Or (IsNull(glbItemSelect)) Then
                sbbButtonBar_Limpa()
                subVoltaCampo(mskcdUG)
                If Not mskcdUG.Enabled Then
                    subVoltaCampo(txtcdCatEconomica)
                End If
            Else
                VB6Methods.Unload6(Me)
            End If

            ' Resets the filter so the next search or lookup starts from an empty glbWhere.
            glbWhere = ""

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskcdUG.Text = ""
        ' Re-applies a fixed single unit from UG after clearing, so a locked unit stays filled in.
        subAssociaUGFiltro()
        txtcdCatEconomica.Clear()
        mskCdFonteRecurso.Text = ""
        mskCodigoAplicacao.Text = ""
        lblDsCodigoAplicacao.Caption = ""
        lblDsFonteRecurso.Caption = ""
        glbWhere = ""
        subVoltaCampo(mskcdUG)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

#End Region

End Class
