' Lets the user pick an accounting pay item (verba), with its economic category, expense type and
' reference, through database lookups on this form. Each lookup fills the shared glb* globals
' (connection, title, fields, column names and widths, return fields, SQL) and then calls a shared
' lookup routine. That routine leaves the chosen row in glbItemSelect as '@'-separated values in
' glbRetorno order. The button handler and the verba field's button decode that string the same
' way into mskcdVerba, mskcdCategoria, lblDescVerba, lblTipoDespesa and mskcdReferencia, then
' reset glbItemSelect. The Enter handlers save the category and reference values on focus into
' loccdCategAnt and loccdReferAnt.
#Region "Imports"

Imports SUControls
Imports Torravo.GP.CategoriaEconomicaEnum
Imports VBPessoal = Torravo.GP
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System

#End Region

Partial Public Class frmDespesasCategoriaLocalContabil
    Inherits frmBase

#Region "Declaração de Variáveis"

#End Region

#Region "Controles"

    ''' <summary>
    ''' Lists only verbas that have at least one ICLotacao row for the integration's year, month and
    ''' reference, narrowed to the typed verba when it is nonzero, and loads the chosen row into the
    ''' form.
    ''' </summary>
    Private Sub btnCategoria2_Click() Handles btnCategoria2.Click

        Try

            ' The hourglass plus DoEvents lets the pointer change repaint before the query runs;
            ' it is set back to default at the end of the Try block.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            VB6Methods.DoEvents6()

            loccdVerbaAnt = 0

            ' The lookup reads the named database on Windows and the ODBC connect string on any
            ' other platform; the other global is blanked so that only one source is set.
            If glbPlataforma = ePlataforma.Windows Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Categoria da Verba"
            glbNomeTabela = "Consulta"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas must stay aligned column by column;
            ' the reference column and its 8-wide slot appear only when locCampoRef is non-empty.
            glbCampo = "Consulta.cdEvento @Consulta.dsEvento Consulta.cdCategoriaEconomica " & _
                                    If(locCampoRef = "", "", "Consulta." & locCampoRef) & "dsCategoriaEconomica cdTipoDespesa Parametrizado"
            glbNomeColunas = "[Verba] [Descrição] [Categoria Econômica] " & locDescCRef & "[Descrição] [Tipo de Registro] [ Parametrizado]"
            glbTamanhoColunas = "5 25 " & locTamCEConsulta & " " & If(locCampoRef = "", "", "8 ") & "27 14 15"
            ' The return order fixes the split indexes used below: 0 category, 1 expense type, 2
            ' verba, 3 verba description, 4 category description, then the reference field when
            ' present.
            glbRetorno = "cdCategoriaEconomica cdTipoDespesa cdEvento dsEvento dsCategoriaEconomica " & locCampoRef

            ' The inner query flags each event 'Sim' when any ICLotacao row matches its verba,
            ' year, month and reference, and ISNULL turns no match into 'Não'; the outer WHERE
            ' then keeps only the 'Sim' rows.
            glbSQL = "SELECT * FROM (SELECT distinct ICEVENTO.cdEvento, ICEVENTO.dsEvento, ICEvento.cdCategoriaEconomica, dsCategoriaEconomica, cdTipoDespesa, ICEVENTO.cdReferencia, "
            glbSQL &= " ISNULL((SELECT TOP 1 'Sim' FROM ICLotacao Where ICLotacao.cdverba = IcEvento.cdEvento AND ICLotacao.nrAnoExercicio = ICEVENTO.nrAnoExercicio"
            glbSQL &= "         AND ICLotacao.nrMesExercicio = ICEVENTO.nrMesExercicio AND ICLotacao.cdReferencia = ICEVENTO.cdReferencia),'" & "Não" & "') as Parametrizado"
            glbSQL &= "    From ICCategoriaEconomica, ICEVENTO"
            glbSQL &= "    Where ICCategoriaEconomica.cdCategoriaEconomica = ICEvento.cdCategoriaEconomica"
            ' Year and month come from the current snpTipoIntegracao row and are concatenated into
            ' the SQL as bare numbers.
            glbSQL &= "      and ICCategoriaEconomica.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
            glbSQL &= "      and ICCategoriaEconomica.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
            glbSQL &= "      and ICEVENTO.nrAnoExercicio = ICCategoriaEconomica.nrAnoExercicio"
            glbSQL &= "      and ICEVENTO.nrMesExercicio = ICCategoriaEconomica.nrMesExercicio"

            ' Val then Str normalises the typed verba, so '0012' becomes 12; a zero or blank value
            ' leaves the list unfiltered.
            If Val(mskcdVerba.Text) <> 0 Then
                glbSQL = glbSQL & "   and ICEVENTO.cdEvento = " & Trim(Str(Val(mskcdVerba.Text)))
            End If
            ' Converting to Float drops category 0 in any numeric text form, so '00' is excluded
            ' as well as '0'.
            glbSQL &= "      and CONVERT(Float, ICCategoriaEconomica.cdCategoriaEconomica) <> 0) As Consulta"
            glbSQL &= " WHERE Consulta.parametrizado = 'Sim' ORDER  BY Consulta.cdtipodespesa, Consulta.cdEvento"

            glbItemSelect = ""

            supConsultaTabela("NOVACONSULTA", Nothing)

            If glbItemSelect <> "" Then

                locSplit = VB6Methods.Split6(CStr(glbItemSelect), "@", -1, CompareMethod.Binary)

                mskcdVerba.Text = locSplit(2)
                mskcdCategoria.Text = locSplit(0)
                ' A positive category gives 'verba description - category - category description';
                ' otherwise the verba is zero-padded, e.g. 12 gives '0012 - ' followed by the
                ' description.
                If Val(locSplit(0)) > 0 Then
                    lblDescVerba.Caption = locSplit(3) & " - " & locSplit(0) & " - " & locSplit(4)
                Else
                    lblDescVerba.Caption = VB6Methods.Format6(locSplit(2), "0000", 0, 0) & " - " & locSplit(3)
                End If
                ' Expense type 45 gets a fixed caption; any other type is looked up as a level-2
                ' code in ICEstruturaLancamentoCodigo.
                If locSplit(1) <> "45" Then
                    lblTipoDespesa.Caption = locSplit(1) & "-" & _
                                             BuscaDescricao_2("ICEstruturaLancamentoCodigo", "2", "cdNivelEstruturaLancamento", _
                                                               locSplit(1), "cdCodigoNivel", "dsCodigoNivel")
                Else
                    lblTipoDespesa.Caption = "45-Receita (5) UG Prefeitura e (4) UG Local Contábil"
                End If
                mskcdReferencia.Text = locSplit(4)

                glbItemSelect = VB6VariantMethods.Null6
                ' Clearing loccdCategAnt discards the value saved by mskcdCategoria_Enter.
                loccdCategAnt = ""

                ' TAB moves focus on to the next control; DoEvents lets that focus change be
                ' processed before the grid check.
                SendKeys("{TAB}", False)

                VB6Methods.DoEvents6()
                ' Data is loaded only while the grid is still empty, so a grid that already has
                ' rows is not reloaded.
                If tgrnrCampo.Rows = 0 Then
                    CarregaDados()
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Checks the typed verba, then either shows the lookup or, when exactly one row comes back,
    ''' fills the form directly. The first query only decides whether the lookup is narrowed to the
    ''' typed verba. It widens to all verbas when no event/category pair matches, or when the
    ''' expense type is 5 or 45 and the year is 2013 or later.
    ''' </summary>
    Private Sub mskcdCategoria_verba()

        Dim loccdEvento As Short
        Dim lngReturn As Integer
        Dim mptContainerLoad As New SULibrary.clsContainer

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            VB6Methods.DoEvents6()

            loccdVerbaAnt = 0

            ' This lookup always goes through the ODBC connection, whatever the platform.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' loccdEvento is Short, so typed text above the Short range raises an overflow that
            ' ends in the Catch block.
            loccdEvento = Val(mskcdVerba.Text)

            If Trim(mskcdVerba.Text) <> "" Then
                glbSQL = "SELECT Distinct cdEvento, dsEvento, IcEvento.cdCategoriaEconomica, dsCategoriaEconomica, cdTipoDespesa, cdReferencia FROM IcEvento,ICCategoriaEconomica "
                glbSQL &= "  where ICCategoriaEconomica.cdCategoriaEconomica = IcEvento.cdCategoriaEconomica"
                glbSQL &= "    and ICCategoriaEconomica.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
                glbSQL &= "    and ICCategoriaEconomica.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
                glbSQL &= "    and IcEvento.nrAnoExercicio = ICCategoriaEconomica.nrAnoExercicio"
                glbSQL &= "    and IcEvento.nrMesExercicio = ICCategoriaEconomica.nrMesExercicio"

                glbSQL = glbSQL & "    and cdEvento = " & Trim(Str(Val(mskcdVerba.Text)))

                If Trim(mskcdCategoria.Text) <> "" Then
                    ' Single quotes in the category are doubled so the text stays a single SQL
                    ' literal.
                    glbSQL = glbSQL & "    and IcEvento.cdCategoriaEconomica = '" & Replace(Trim(mskcdCategoria.Text), "'", "''") & "'"
                End If

                lngReturn = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                ' A nonzero return means the recordset was not created, and the method stops here.
                If lngReturn <> 0 Then
                    Exit Sub
                End If

                If glbSnapShot.EOF Then
                    loccdEvento = 0
                Else
                    ' Only the first row is examined; e.g. verba 300 with type 45 in 2014 sets
                    ' loccdEvento to 0, so the lookup lists every verba.
                    If (Val(glbSnapShot("cdTipoDespesa").Value) = 5 Or
                        Val(glbSnapShot("cdTipoDespesa").Value) = 45) And
                        snpTipoIntegracao("nrAnoExercicio").Value >= 2013 Then loccdEvento = 0

                End If

            End If

            glbTituloConsulta = "Categoria da Verba"
            glbNomeTabela = "ICEvento"
            glbCampo = "cdEvento @dsEvento IcEvento.cdCategoriaEconomica " & locCampoRef & "dsCategoriaEconomica cdTipoDespesa Parametrizado"
            glbNomeColunas = "[Verba] [Descrição] [Categoria Econômica] " & locDescCRef & "[Descrição] [Tipo de Registro] [Parametrizado]"
            glbTamanhoColunas = "5 25 " & locTamCEConsulta & " " & If(locCampoRef = "", "", "8 ") & "27 14 15"
            glbRetorno = "cdCategoriaEconomica cdTipoDespesa cdEvento dsEvento dsCategoriaEconomica " & locCampoRef
            ' DADOS holds the event/category pairs for the period. The EXISTS and NOT EXISTS
            ' branches split it into 'Sim' and 'Não' rows, so each DADOS row appears once.
            ' ICLotacao rows at levels 5, 12, 16 and 20 do not count here, unlike in
            ' btnCategoria2_Click, which counts any level and shows only 'Sim' rows.
            glbSQL = "WITH DADOS AS"
            glbSQL &= "  ("
            glbSQL &= "         SELECT DISTINCT cdEvento,"
            glbSQL &= "                                    dsEvento,"
            glbSQL &= "                                    IcEvento.cdCategoriaEconomica,"
            glbSQL &= "                                    dsCategoriaEconomica,"
            glbSQL &= "                                    cdTipoDespesa,"
            glbSQL &= "                                    cdReferencia,"
            glbSQL &= "                                    IcEvento.nrAnoExercicio,"
            glbSQL &= "                                    ICEVENTO.nrMesExercicio"
            glbSQL &= "         FROM IcEvento,"
            glbSQL &= "                 ICCategoriaEconomica"
            glbSQL &= "         Where ICCategoriaEconomica.cdCategoriaEconomica = ICEVENTO.cdCategoriaEconomica"
            glbSQL &= "           AND ICCategoriaEconomica.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
            glbSQL &= "           AND ICCategoriaEconomica.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
            glbSQL &= "           AND ICEVENTO.nrAnoExercicio = ICCategoriaEconomica.nrAnoExercicio"
            glbSQL &= "           AND ICEVENTO.nrMesExercicio = ICCategoriaEconomica.nrMesExercicio"

            If Val(loccdEvento) <> 0 Then
                glbSQL = glbSQL & "    and ICEVENTO.cdEvento = " & loccdEvento
            End If
            glbSQL &= "  )"
            glbSQL &= "  SELECT"
            glbSQL &= "  cdEvento,"
            glbSQL &= "  dsEvento,"
            glbSQL &= "  cdCategoriaEconomica,"
            glbSQL &= "  dsCategoriaEconomica,"
            glbSQL &= "  cdTipoDespesa,"
            glbSQL &= "  cdReferencia,"
            glbSQL &= "  'Sim' as Parametrizado FROM DADOS"
            glbSQL &= "  WHERE EXISTS(SELECT 1 FROM ICLotacao"
            glbSQL &= "                                                     Where ICLotacao.cdverba = Dados.cdEvento"
            glbSQL &= "                                                          AND ICLotacao.nrAnoExercicio = DADOS.nrAnoExercicio"
            glbSQL &= "                                                          AND ICLotacao.nrMesExercicio = DADOS.nrMesExercicio"
            glbSQL &= "                                                          AND ICLotacao.cdReferencia = DADOS.cdReferencia"
            glbSQL &= "                                                          AND NOT ICLotacao.cdNivelEstruturaLancamento IN (5,12,16,20))"
            glbSQL &= "  Union All"
            glbSQL &= "  SELECT"
            glbSQL &= "  cdEvento,"
            glbSQL &= "  dsEvento,"
            glbSQL &= "  cdCategoriaEconomica,"
            glbSQL &= "  dsCategoriaEconomica,"
            glbSQL &= "  cdTipoDespesa,"
            glbSQL &= "  cdReferencia,"
            glbSQL &= "  'Não' as Parametrizado"
            glbSQL &= "   From Dados"
            glbSQL &= "  WHERE NOT EXISTS(SELECT 1 FROM ICLotacao"
            glbSQL &= "                                                     Where ICLotacao.cdverba = Dados.cdEvento"
            glbSQL &= "                                                          AND ICLotacao.nrAnoExercicio = DADOS.nrAnoExercicio"
            glbSQL &= "                                                          AND ICLotacao.nrMesExercicio = DADOS.nrMesExercicio"
            glbSQL &= "                                                          AND ICLotacao.cdReferencia = DADOS.cdReferencia"
            glbSQL &= "                                                          AND NOT ICLotacao.cdNivelEstruturaLancamento IN (5,12,16,20))"
            glbSQL &= "  ORDER  BY cdTipoDespesa,"
            glbSQL &= "            cdEvento"

            glbItemSelect = ""

            ' If loading fails, the pointer is restored before leaving.
            If Not LoadFromSQLGP(mptContainerLoad, glbSQL, glbDatabaseEmpresaODBC, 512) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not mptContainerLoad.EOF Then
                ' With several rows the user picks from the container, and the split indexes
                ' follow glbRetorno as in btnCategoria2_Click.
                If mptContainerLoad.Count > 1 Then
                    supConsultaTabelaContainer(mptContainerLoad, 0)
                    If glbItemSelect <> "" Then
                        locSplit = VB6Methods.Split6(CStr(glbItemSelect), "@", -1, CompareMethod.Binary)

                        mskcdVerba.Text = locSplit(2)
                        mskcdCategoria.Text = locSplit(0)
                        If Val(locSplit(0)) > 0 Then
                            lblDescVerba.Caption = locSplit(3) & " - " & locSplit(0) & " - " & locSplit(4)
                        Else
                            lblDescVerba.Caption = VB6Methods.Format6(locSplit(2), "0000", 0, 0) & " - " & locSplit(3)
                        End If
                        If locSplit(1) <> "45" Then
                            lblTipoDespesa.Caption = locSplit(1) & "-" & _
                                                     BuscaDescricao_2("ICEstruturaLancamentoCodigo", "2", "cdNivelEstruturaLancamento", _
                                                                       locSplit(1), "cdCodigoNivel", "dsCodigoNivel")
                        Else
                            lblTipoDespesa.Caption = "45-Receita (5) UG Prefeitura e (4) UG Local Contábil"

                        End If
                        ' The reference is taken from index 5 only when the returned string has
                        ' that element and it is not empty; otherwise the field keeps its value.
                        If VB6ArrayMethods.UBound6(locSplit, 1) >= 5 Then
                            If locSplit(5) <> "" Then
                                mskcdReferencia.Text = locSplit(5)
                            End If
                        End If

                        glbItemSelect = VB6VariantMethods.Null6
                    End If
                Else
                    ' With exactly one row the form is filled without a lookup, but only when that
                    ' row's reference is 0; a single row with any other reference leaves the
                    ' fields untouched.
                    If mptContainerLoad.Fields("cdReferencia").AsInteger = 0 Then
                        mskcdVerba.Text = mptContainerLoad.Fields("cdEvento").AsString()

                        mskcdCategoria.Text = mptContainerLoad.Fields("cdCategoriaEconomica").AsString()
                        If Val(mptContainerLoad.Fields("cdCategoriaEconomica").Value) > 0 Then
                            lblDescVerba.Caption = mptContainerLoad.Fields("dsEvento").AsString() & " - " & mptContainerLoad.Fields("cdCategoriaEconomica").AsString() & " - " & mptContainerLoad.Fields("dsCategoriaEconomica").AsString()

                        Else
                            lblDescVerba.Caption = VB6Methods.Format6(mptContainerLoad.Fields("cdEvento").AsInteger(), "0000", 0, 0) & " - " & mptContainerLoad.Fields("dsEvento").AsString()

                        End If
                        If mptContainerLoad.Fields("cdTipoDespesa").AsString() <> "45" Then
                            lblTipoDespesa.Caption = (mptContainerLoad.Fields("cdTipoDespesa").AsInteger()) & "-" & _
                                                    BuscaDescricao_2("ICEstruturaLancamentoCodigo", "2", "cdNivelEstruturaLancamento", _
                                                                      CStr(mptContainerLoad.Fields("cdTipoDespesa").AsInteger), "cdCodigoNivel", "dsCodigoNivel")

                        Else
                            lblTipoDespesa.Caption = "45-Receita (5) UG Prefeitura e (4) UG Local Contábil"


                        End If

                        mskcdReferencia.Text = mptContainerLoad.Fields("cdReferencia").AsString()

                        glbItemSelect = VB6VariantMethods.Null6

                        SendKeys("{TAB}", False)

                    End If

                End If
            Else
                ' When no event/category row exists for the period at all, this warning is shown
                ' instead of a lookup.
                supSMsgBox("Falta instalação da Verba Contábil.", vbExclamation)

            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As SystemException

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Keeps the category text as it was when the field gained focus.
    ''' </summary>
    Private Sub mskcdCategoria_Enter() Handles mskcdCategoria.Enter
        Try

            loccdCategAnt = mskcdCategoria.Text

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' inReferencia chooses the lookup: 'V' uses ConsultaTabela on 'Vinculo Empregaticio', and 'I'
    ''' lists the sequences of the integration's cdIndicador; any other value does nothing.
    ''' </summary>
    Private Sub mskcdReferencia_ButtonClick() Handles mskcdReferencia.ButtonClick

        Try
            If snpTipoIntegracao("inReferencia").Value = "V" Then
                ConsultaTabela("Vinculo Empregaticio", "")
                If glbItemSelect <> "" Then
                    ' A chosen value is written to the field, focus moves on with TAB, and
                    ' glbItemSelect is reset before the next lookup.
                    mskcdReferencia.Text = glbItemSelect
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Indicador Funcional"
                glbNomeTabela = "IndicadorFuncionalSequencia"
                glbCampo = "@nrSequencia dsSequencia"
                glbTamanhoColunas = "10 15"
                glbNomeColunas = "[Sequência] [Descrição]"
                glbRetorno = "nrSequencia"

                glbSQL = "SELECT nrSequencia, dsSequencia FROM IndicadorFuncionalSequencia WHERE cdIndicador = " & snpTipoIntegracao("cdIndicador").Value
                glbSQL &= " ORDER BY nrSequencia"

                supConsultaTabela("", Nothing)
                If glbItemSelect <> "" Then
                    mskcdReferencia.Text = glbItemSelect
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub mskcdReferencia_Enter() Handles mskcdReferencia.Enter
        Try

            ' Stores the numeric reference on focus; blank text gives 0.
            loccdReferAnt = Val(mskcdReferencia.Text)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Runs the verba lookup, returns focus to mskcdVerba through supVoltaCampo, then tabs onward
    ''' only when a positive verba is set. The DoEvents calls let each step's UI changes settle
    ''' before the next step.
    ''' </summary>
    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Try

            mskcdCategoria_verba()

            VB6Methods.DoEvents6()

            supVoltaCampo(mskcdVerba)

            VB6Methods.DoEvents6()
            If Val(mskcdVerba.Text) > 0 Then
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

End Class
