' Generates a document from a formatting template when the create button is pressed. It checks the
' document type and, for type 6, the msknrFundamentoLegal field, prepares the template through
' supInicializaImpressaoFormatacao and sets the output file name. For each numbered query the
' prepared template reports as used, subUsaQuery is called with values from the form, and
' supCreateRecordsetMatrizSnapshot loads glbSQL into the shared glbMatrizSnapShot array from one
' of several databases. The loaded data then feeds the modal frmImpressaoFormatacaoDocumento,
' first for informative fields and then for formatting. glbDataBaseODBC and glbPathDatabase are
' switched before initialisation and set back afterwards, and per-user views are dropped once
' formatting ends.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VisualBasic6_Support
Imports VBRUN = VisualBasic6_Support
Imports System.ComponentModel
Imports System.Windows.Forms
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.Fachada
Imports GARMETIX.Financeira.Dominio.Negocio

Partial Public Class frmSelecao
    Inherits SUControls.SUForm

#Region "Métodos de Eventos"
	
    ''' <summary>
    ''' Runs the whole sequence only when mskCdTipoDocto is filled; otherwise it returns without
    ''' touching any global. Inside that branch, the type 6 checks exit before any global is
    ''' switched, and a failed snapshot load exits at once. The normal path and both GoTo jumps end
    ''' at FinalizaFormatacao, which closes the formatting session and the loaded recordsets.
    ''' </summary>
    Private Sub cmdCriar_Click() Handles cmdCriar.Click

        ' Holds glbPathDatabase while that global points at the application folder during template
        ' initialisation.
        Dim strPathDocumentoLocal As String
        ' Short loop index for query numbers 3026 to 3050; every value in that range fits in a
        ' Short.
        Dim inNmRecordSet As Short

        ''DOCUMENTO

        Dim strErro As String

        strErro = ""

        ' The document type code drives everything below. It selects the template, decides whether
        ' the msknrFundamentoLegal checks apply (type 6), and decides whether the auxiliary views
        ' are created and removed (types 5 and 6).
        If supCampoPreenchido(mskCdTipoDocto) Then
            ' Keeps the current ODBC connection so it can be put back at the end of this branch,
            ' after glbDataBaseODBC has been pointed at glbDataBasePAODBC for the template work.
            Dim bdSQL As VBLibrary.DAODatabase = glbDataBaseODBC

            ' For type 6, msknrFundamentoLegal is mandatory. VB.Val turns the masked text into a
            ' number, so text such as "006" also matches 6.
            If (VB.Val(mskCdTipoDocto.Text) = 6) Then 'OS
                ' The kind of check depends on glbUFPrefeitura and the year of glbDtMovimento.
                ' With "PR" and a year of 2001 or later, the field must hold a numeric value;
                ' otherwise it only has to be filled. For example, "PR" with a movement date in
                ' 2000 still uses the plain filled check.
                If (glbUFPrefeitura = "PR") And (VB.Year(glbDtMovimento) >= 2001) Then
                    If Not supNumericoPreenchido(msknrFundamentoLegal, False) Then
                        ' Enables the panel and moves SSTabSelecao to tab index 1 before
                        ' supVoltaCampo runs, so the field sits on a visible, enabled page when
                        ' the user is sent back to it.
                        SSPanPagina1.Enabled = True
                        SSTabSelecao.Tab = 1
                        supVoltaCampo(msknrFundamentoLegal)
                        ' Leaving here leaves shared state as it was, because glbDataBaseODBC and
                        ' glbPathDatabase have not yet been changed.
                        Exit Sub
                    End If
                Else
                    ' Outside the numeric rule, the same recovery steps follow a failed filled
                    ' check.
                    If Not supCampoPreenchido(msknrFundamentoLegal) Then
                        SSPanPagina1.Enabled = True
                        SSTabSelecao.Tab = 1
                        supVoltaCampo(msknrFundamentoLegal)
                        Exit Sub
                    End If
                End If
            End If

            ' From here the template work uses the PA ODBC connection; bdSQL keeps the previous
            ' value for the final assignment before the mouse pointer is reset.
            glbDataBaseODBC = glbDataBasePAODBC
            ' Builds the folder for the formatting form from the application path and adds a
            ' backslash only when the path does not already end in one. A file name can then be
            ' joined directly, and a path that already ends in "\" does not get a second one.
            frmImpressaoFormatacaoDocumento.Caminho = VB6.App6.Path & IIf(VB.Right(VB6.App6.Path, 1) = "\", "", "\")
            ' Saved before glbPathDatabase is redirected; it is restored as the first step after a
            ' successful initialisation.
            strPathDocumentoLocal = glbPathDatabase
            ' glbPathDatabase points at the application folder only for the
            ' supInicializaImpressaoFormatacao call that follows.
            glbPathDatabase = VB6.App6.Path

            ' Initialises formatting for this document type with a name made of funCaminhoBD(),
            ' the literal "PLEI", the type code padded to three digits, mskcdUG padded to four
            ' digits, and msknrFundamentoLegal with each "/" replaced by "-". For example, type
            ' "6" and mskcdUG "12" give "PLEI0060012" followed by the converted field. A False
            ' result skips all loading and formatting and goes straight to restoring the
            ' connection.
            If supInicializaImpressaoFormatacao(VB.Val(mskCdTipoDocto.Text), 1, glfSequenciaDocumento, funCaminhoBD() & "PLEI" & VBLibrary.VB6Methods.Format6(mskCdTipoDocto.Text, "000", 0, 0) & VBLibrary.VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0) & VBLibrary.VB6Methods.Format6(Replace(msknrFundamentoLegal.Text, "/", "-"), "0000", 0, 0), 0, False) Then
                ' Restores the caller's database path at once, so every query below runs with the
                ' original glbPathDatabase.
                glbPathDatabase = strPathDocumentoLocal
                ' Sets a single repetition after initialisation, replacing whatever value
                ' initialisation left there.
                glbFormataDocumento.nrRepeticoes = 1
                ' The output base name comes from the initialised template; the extension is added
                ' just below.
                locnmArquivoSaida = glbFormataDocumento.nmArquivoSaida

                ' Adds the extension that matches the formatting type: 1 gives ".DOC", 2 gives
                ' ".EDC" and 3 gives ".SXW". For example, a base name "REL01" with type 3 shows
                ' "REL01.SXW". Any other value leaves txtCaminhoDocumento as it was.
                Select Case glbFormataDocumento.inTipoFormatacao

                    Case 1 'Word
                        txtCaminhoDocumento.Text = locnmArquivoSaida & ".DOC"

                    Case 2 'Editor de Texto
                        txtCaminhoDocumento.Text = locnmArquivoSaida & ".EDC"

                    Case 3 'OpenOffice
                        txtCaminhoDocumento.Text = locnmArquivoSaida & ".SXW"

                End Select

                ''View da PP CD 101-Plano de Recursos
                If (VB.Val(mskCdTipoDocto.Text) = 5 Or VB.Val(mskCdTipoDocto.Text) = 6) Then
                    ' Only types 5 and 6 create these views, and the same test guards their
                    ' removal after formatting, so creation and removal stay paired on the normal
                    ' path.
                    Call funCriarViewFundamento() 'cria as views auxiliares
                End If

                ' A template with no fields needs no data, so every query load is skipped and
                ' formatting runs directly.
                If glbFormataDocumento.nrTotalCampos = 0 Then
                    'NAO FAZ NADA
                Else
                    'DADOS DAS LOAS

                    If (supUtilizaQuery(1)) Then
                        'Carrega dados no Recordset - DESPESAS - SALDOS LOA
                        If msknrFundamentoLegal.Text <> Nothing Then
                            ' When msknrFundamentoLegal has text, the query is narrowed by that
                            ' text, the ItemData of the selected cboIdFundamentoLegal entry and
                            ' glExercicioFundamentoLegal. Comparing a String with Nothing in
                            ' Visual Basic treats Nothing as an empty string, so this is a test
                            ' for empty text.
                            subUsaQuery(1, 0, 0, msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, glExercicioFundamentoLegal)
                        Else
                            ' Without that text, empty and zero placeholders are passed, and only
                            ' the document type remains as a filter.
                            subUsaQuery(1, 0, 0, "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        ' Runs the SQL left in glbSQL against glbDatabaseMvto and loads the result
                        ' into glbMatrizSnapShot. It passes UBoundGlbMatrizSnapShot, which later
                        ' bounds the loop that closes the snapshots. A False result returns from
                        ' the handler at once, without reaching any step below.
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Query 2 is the only load here that reads from glbDatabaseCP and
                    ' glbDataBaseCPODBC, and it passes no form values.
                    If (supUtilizaQuery(2)) Then
                        'Carrega Dados CREDITOS
                        Call subUsaQuery(2, 0, 0, "", 0, 0, 0, 0, 0)
                        ' The CP result goes into the same snapshot array and count as every other
                        ' load, so the same final loop closes it.
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Queries 3 to 25 share one shape: no form values are passed, and the result
                    ' is loaded from glbDatabaseMvto only when supUtilizaQuery reports that the
                    ' template needs that number.
                    If (supUtilizaQuery(3)) Then
                        'Carrega dados no Recordset - TAXA DE INVESTIMENTOS - SALDOS LOA
                        Call subUsaQuery(3, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(4)) Then
                        'Carrega dados no Recordset - FUNCHAL - SALDOS LOA
                        Call subUsaQuery(4, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(5)) Then
                        'Carrega dados no Recordset - SALDO ALOCADO - LOA
                        Call subUsaQuery(5, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(6)) Then
                        'Carrega dados no Recordset - SALDO TOTAL ALOCADO - LOA
                        Call subUsaQuery(6, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(7)) Then
                        'Carrega dados no Recordset - SALDO TOTAL ALOCADO SUPLEMENTAR - LOA
                        Call subUsaQuery(7, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(8)) Then
                        'Carrega dados no Recordset - SALDO DOTAÇÃO - LOA
                        Call subUsaQuery(8, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(9)) Then
                        'Carrega dados no Recordset - SALDO ESPECIFICO DOTAÇÃO - LOA
                        Call subUsaQuery(9, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(10)) Then
                        'Carrega dados no Recordset - SUPLEMENTAR - LOA
                        Call subUsaQuery(10, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If
                    ' Each block tests its own number with supUtilizaQuery, so a template can use
                    ' any subset of these queries; a number it does not use adds no load.
                    If (supUtilizaQuery(11)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 20/10/1999 - LOA
                        Call subUsaQuery(11, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(12)) Then
                        'Carrega dados no Recordset - CRIADA 21/10/1999 - LOA
                        Call subUsaQuery(12, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(13)) Then
                        'Carrega dados no Recordset - Criada 22/10/1999 - LOA
                        Call subUsaQuery(13, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    'SE ALTERAR ESTA QUERY PODE ALTERAR A FICHA PÚBLICO DO CR - SUBUSAQUERY14
                    If (supUtilizaQuery(14)) Then
                        'Carrega dados no Recordset - CRIADA 26/10/1999 - LOA
                        Call subUsaQuery(14, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(15)) Then
                        'Carrega dados no Recordset - Query criada 29/11/1999 - LOA
                        Call subUsaQuery(15, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(16)) Then
                        'Carrega dados no Recordset - Query criada 16/12/1999 - LOA
                        Call subUsaQuery(16, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(17)) Then
                        'Carrega dados no Recordset - Query criada 28/02/2000 - LOA
                        Call subUsaQuery(17, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(18)) Then
                        'Carrega dados no Recordset - Query criada 06/04/2000 - LOA
                        Call subUsaQuery(18, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(19)) Then
                        'Carrega dados no Recordset - Query criada 11/04/2000 - LOA
                        Call subUsaQuery(19, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    'Não compartilhado
                    If (supUtilizaQuery(20)) Then
                        'Carrega dados no Recordset - Query criada 26/04/1999
                        Call subUsaQuery(20, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(21)) Then
                        'Carrega dados no Recordset - Query criada 05.02.2001
                        Call subUsaQuery(21, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(22)) Then
                        'Carrega dados no Recordset - Query criada 05.02.2001
                        Call subUsaQuery(22, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(23)) Then
                        'Carrega dados no Recordset - Query criada 06.02.2001
                        Call subUsaQuery(23, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(24)) Then
                        'Carrega dados no Recordset - Query criada 09.02.2001
                        Call subUsaQuery(24, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(25)) Then
                        'Carrega dados no Recordset - Query criada 29.03.2001
                        Call subUsaQuery(25, 0, 0, "", 0, 0, 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' From query 26 on, the blocks read from glbDataBasePA. Besides the
                    ' msknrFundamentoLegal filter, they pass the primary key from
                    ' mskCdChavePrimaria and a version number.
                    If (supUtilizaQuery(26)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 12/07/1999 - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            ' The version argument is 1 when the first optPosicaoDados option is
                            ' selected and the mskNrVersao text otherwise; IIf evaluates both
                            ' branches, so mskNrVersao is read either way. Unlike query 1, the
                            ' last argument here is 0 rather than glExercicioFundamentoLegal.
                            subUsaQuery(26, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            ' With msknrFundamentoLegal empty, key and version are still passed,
                            ' while the two msknrFundamentoLegal-related arguments fall back to ""
                            ' and 0.
                            subUsaQuery(26, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        ' Loads from glbDataBasePA with glbDataBasePAODBC, the same ODBC
                        ' connection that glbDataBaseODBC was pointed at before initialisation.
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Queries 27 to 39 repeat the query 26 pattern; only the number passed to
                    ' supUtilizaQuery and subUsaQuery changes, and both must match when a block is
                    ' copied for a new query.
                    If (supUtilizaQuery(27)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 22/09/1999 - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(27, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(27, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(28)) Then
                        'Carrega dados no Recordset - VALORPREVISTOSOLICITACAO - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(28, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(28, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(29)) Then
                        'Carrega dados no Recordset - VALOR NORMAL DE EMPENHO - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(29, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(29, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(30)) Then
                        'Carrega dados no Recordset - ESTIMATIVA - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(30, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(30, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(31)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 15/02/2000 - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(31, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(31, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(32)) Then
                        'Carrega dados no Recordset - PERCENTUAL DO MES - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(32, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(32, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(33)) Then
                        'Carrega dados no Recordset - VALOR DO MES - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(33, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(33, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(34)) Then
                        'Carrega dados no Recordset - VALOR A PAGAR - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(34, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(34, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(35)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 22/03/2001 - EMPENHO
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(35, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(35, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(36)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 05.02.2001
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(36, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(36, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(37)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 06.02.2001
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(37, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(37, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(38)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 09.02.2001
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(38, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(38, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(39)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 29.03.2001
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(39, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(39, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    'Query chamada subUsaQuery 40 utilizada para imprimir o detalhamento do empenho
                    If (supUtilizaQuery(40)) Then
                        ' Query 40 takes the same key, version and msknrFundamentoLegal arguments
                        ' as the other glbDataBasePA queries; only its number differs in the call.
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(40, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(40, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(41)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 05.08.2000
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(41, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(41, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(42)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 28.03.2002
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(42, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(42, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(43)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 02.05.2002
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(43, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(43, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(44)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 15.08.2002
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(44, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(44, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(45)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 15.08.2002
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(45, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(45, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(46)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 22/11/2002
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(46, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(46, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(47)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 24.01.2003
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(47, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(47, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    'Query criada para baixa de empenho da Receita e tbem para exercicio anterior
                    If (supUtilizaQuery(48)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 27.08.2003
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(48, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(48, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    If (supUtilizaQuery(49)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 03.10.2003
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(49, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(49, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    'Query criada para desconsiderar a anulação de empenhos bloqueados 04/05/2004
                    If (supUtilizaQuery(50)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 04.05.2004
                        If msknrFundamentoLegal.Text <> Nothing Then
                            subUsaQuery(50, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        Else
                            subUsaQuery(50, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        End If
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Queries 51 to 54 go back to glbDatabaseMvto. They pass the
                    ' msknrFundamentoLegal text and the selected cboIdFundamentoLegal ItemData
                    ' without any test for empty text, even when the field is blank.
                    If (supUtilizaQuery(51)) Then
                        'Carrega dados no Recordset - QUERY CRIADA 28.03.2002
                        subUsaQuery(51, 0, 0, msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Query 52 also passes mskcdUG through VB.Val in the eighth argument, so a
                    ' blank or non-numeric value arrives as 0.
                    If (supUtilizaQuery(52)) Then
                        'Carrega dados no Recordset - QUERY CRIADA - Relatório de Codigo
                        subUsaQuery(52, 0, 0, msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, VB.Val(mskcdUG.Text), 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Query 53 takes the same arguments as query 51, with 0 in the eighth position
                    ' where 52 and 54 put the mskcdUG value.
                    If (supUtilizaQuery(53)) Then
                        'Carrega dados no Recordset - QUERY CRIADA
                        Call subUsaQuery(53, 0, 0, msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Like query 52, query 54 adds the VB.Val of mskcdUG in the eighth position,
                    ' so "0012" is passed as 12.
                    If (supUtilizaQuery(54)) Then
                        'Carrega dados no Recordset - QUERY CRIADA - por UG
                        subUsaQuery(54, 0, 0, msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, VB.Val(mskcdUG.Text), 0)
                        If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                            Exit Sub
                        End If
                    End If

                    ' Query numbers 3026 to 3050, 25 in all, are checked in a loop instead of
                    ' separate blocks. Each used number loads from glbDataBasePA with the same
                    ' key, version and msknrFundamentoLegal arguments as queries 26 to 50.
                    For inNmRecordSet = 3026 To 3050

                        ' supUtilizaQuery receives the loop variable, so the template's use of
                        ' each number in the range is checked one at a time.
                        If (supUtilizaQuery(inNmRecordSet)) Then
                            'Carrega dados no Recordset - QUERY CRIADA 23/10/1999 - REL CONVENIO
                            If msknrFundamentoLegal.Text <> Nothing Then
                                ' The arguments match the glbDataBasePA blocks above: the primary
                                ' key, the version chosen by optPosicaoDados, and the
                                ' msknrFundamentoLegal text with its combo ItemData when the text
                                ' is not empty.
                                subUsaQuery(inNmRecordSet, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), msknrFundamentoLegal.Text, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                            Else
                                subUsaQuery(inNmRecordSet, mskCdChavePrimaria.Text, (IIf((optPosicaoDados(0).Value), 1, mskNrVersao.Text)), "", 0, VB.Val(mskCdTipoDocto.Text), 0, 0, 0)
                            End If
                            ' A failing number in the range stops the handler, so the numbers
                            ' after it in the range are not loaded.
                            If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                                Exit Sub
                            End If
                        End If

                    Next

                    ' Carrega dados no Recordset - Outros campos informativos (9999 utilizado para carregar dados neste Recordset)
                    If (supUtilizaQuery(9999)) Then
                        ' Number 9999 is tested like the query numbers but loads through
                        ' supCarregaCamposInformativos instead of subUsaQuery. A False result
                        ' jumps to FinalizaFormatacao, which skips formatting and the view removal
                        ' but still closes the session and the recordsets.
                        If Not supCarregaCamposInformativos() Then GoTo FinalizaFormatacao
                        ' The same modal form serves two stages, and txtServico selects which one
                        ' runs; here it is the informative fields.
                        frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
                        ' Show with 1 opens the form modally, so execution waits here until the
                        ' form is closed.
                        frmImpressaoFormatacaoDocumento.Show(1, Nothing)
                        ' If the informative stage was cancelled, formatting is skipped and only
                        ' the cleanup at FinalizaFormatacao runs.
                        If glbRelatorioCancelado Then GoTo FinalizaFormatacao
                    End If

                End If

                'FORMATACAO
                frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
                ' A second modal pass of the same form, now set to the formatting stage. It runs
                ' after every successful initialisation that no jump or failed load has cut short,
                ' including templates with no fields.
                frmImpressaoFormatacaoDocumento.Show(1, Nothing)
                'FIM FORMATACAO
                If VB.Val(mskCdTipoDocto.Text) = 5 Or VB.Val(mskCdTipoDocto.Text) = 6 Then
                    ' Removes the auxiliary views created for types 5 and 6; the GoTo jumps to
                    ' FinalizaFormatacao pass by this call and the drops below.
                    Call subExcluirViewFundamento()
                End If
                'Exclusão das views

                glbSQL = "DROP VIEW QPPAFonteRecurso" & VBLibrary.VB6Methods.Format6(glbCdUsuario, "000", 0, 0)
                ' Drops the per-user view whose name ends in glbCdUsuario padded to three digits,
                ' so user 7 drops QPPAFonteRecurso007 on glbDataBasePA. The empty Then block
                ' ignores the result, so a failed drop does not stop the remaining steps.
                If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                End If

                ' Same per-user pattern for QPPACategoriaEconomica, also on glbDataBasePA. These
                ' drops run for every document type, not only for 5 and 6.
                glbSQL = "DROP VIEW QPPACategoriaEconomica" & VBLibrary.VB6Methods.Format6(glbCdUsuario, "000", 0, 0)
                If supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                End If

                ' This view is dropped through glbDatabaseMvto and glbDatabaseMvtoODBC rather than
                ' the PA pair used for the two views above.
                glbSQL = "DROP VIEW QuerySC_FundamentoLegal" & VBLibrary.VB6Methods.Format6(glbCdUsuario, "000", 0, 0)
                If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                End If

' Shared end point for the normal path and both GoTo jumps; everything from here runs only when
' initialisation succeeded.
FinalizaFormatacao:
                ' Closes the formatting session opened by supInicializaImpressaoFormatacao before
                ' the snapshots are closed.
                supFinalizaImpressaoFormatacao(True)
                'FECHANDO O RECORD USADO PARA FORMATAR O DOC
                For glbErro = 1 To UBoundGlbMatrizSnapShot
                    glbMatrizSnapShot(glbErro).Close()
                Next
                'FIM DA ELIMINACAO DO RECORD
            End If

            ' Restores the ODBC connection saved in bdSQL. This sits outside the initialisation
            ' test, so it runs after both a failed and a successful
            ' supInicializaImpressaoFormatacao.
            glbDataBaseODBC = bdSQL

            ' Resets the pointer through the Screen6 support object; this is reached only when the
            ' document type field was filled and no early exit occurred.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub

#End Region
End Class
