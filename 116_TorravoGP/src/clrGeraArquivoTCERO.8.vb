' Drives a screen that builds TCERO files from employee records for an entity and a period. The
' entity and period fields are checked when focus changes. cmdSeleciona_Click fills the shared
' dadosSelecaoFuncionario through the employee selection form, and cmdGera_Click runs each checked
' generator between RelatorioCriticas_Init and RelatorioCriticas_Finalize. Lookup functions query
' the company database through supCreateRecordset and close their recordsets in Finally blocks,
' while the Retorna* helpers turn one row into short code strings. Form_Load resets
' glfGrauDependenciaIDs to a sentinel that RetornaIDsGrausDependenciaParaConjuge replaces with a
' cached id list, and BuscaUnidadeOrcamentaria leaves the matching organ code in glfOrgao.
Imports GPForms.frmArquivoTCERO
Imports GP
Imports GP.Comum
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.DAO

Partial Public Class clrGeraArquivoTCERO
    Inherits SUControlador

    ''' <summary>
    ''' Reference date, copied from glbDtRef in Form_Load.
    ''' </summary>
    Private glfDtCompetencia As Object

#Region "Controles"

    ''' <summary>
    ''' Button bar whose Menu property is passed to supVerificaAutorizacao before saving.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Drive list whose selected Drive is copied into Dir1 on desktop runs.
    ''' </summary>
    Public WithEvents txtNMArquivo As SUDriveListBox

#End Region

#Region "mskCdEntidade"

    ''' <summary>
    ''' Fills an empty entity field with the value from funBuscaCdEntidade, so an entity the user
    ''' has already typed is not overwritten.
    ''' </summary>
    Sub mskCdEntidade_Enter()
        Try

            If mskCdEntidade.Text = "" Then
                mskCdEntidade.Text = funBuscaCdEntidade()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the format check and then the required-field check; the second is skipped when the
    ''' first fails, and neither changes any state here.
    ''' </summary>
    Sub mskCdEntidade_Leave()
        Try

            If supValidaCampo(mskCdEntidade) = False Then
                Return
            End If

            If supCampoPreenchido(mskCdEntidade) = False Then
                Return
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Filters keystrokes for the XML file name field; because KeyAscii is passed ByRef, setting it
    ''' to 0 discards the key before the control receives it.
    ''' </summary>
    Private Sub mskNomeArquivoPessoalXML_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Valida entrada do usu rio
            Select Case KeyAscii
                ' Allowed ASCII codes are backspace (8), tab (9), period (46), digits 48-57, colon
                ' (58), A-Z (65-90), backslash (92) and a-z (97-122); spaces, hyphens, underscores
                ' and all other symbols are dropped.
                Case 8, 9, 46, _
                48 To 57, 58, _
                65 To 90, 92, _
                97 To 122
                    'N O Tratado
                Case Else
                    KeyAscii = 0
                    Exit Sub
            End Select

         Catch ex As Exception
             Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Saves the entity code inside a transaction, but only after confirming that the field is
    ''' filled and that the user may run "Grava" on this menu.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Const SUB_NOME As String = "sbbButtonBar_Grava"

        Try

            If supCampoPreenchido(mskCdEntidade) = False Then
                Return
            End If

            ' The hourglass is set before the authorization check; the Finally block resets the
            ' pointer on every exit, including the early Return when authorization is denied.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Return
            End If

            ' The inner handler rolls back and rethrows, so the outer handler still reports the
            ' error; the commit is reached only when subGravaCdEntidade returns normally.
            Try
                Call supBeginTrans()
                Call subGravaCdEntidade(mskCdEntidade.Text)
                Call supCommitTrans()
            Catch e As Exception
                Call supRollback()
                Throw
            End Try


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Dispatches the button bar's custom events by name; any name other than "Seleciona" or "Gera"
    ''' is ignored.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()

                Case "Gera"
                    Call cmdGera_Click()
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    Sub sbbButtonBar_Limpa()

        Try
            Call subLimpaCampos()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Before anything is generated, these must hold in order: a filled entity, a single-month
    ''' range when ChkSubsidio is checked, at least one of the six boxes checked, and a successful
    ''' RelatorioCriticas_Init. The de-para check then runs once, before any generator.
    ''' </summary>
    Private Sub cmdGera_Click()

        Try

            'Rotina que gera as tags de Funcion rios .

            If supCampoPreenchido(mskCdEntidade) = False Then
                Exit Sub
            End If

            If ChkSubsidio.Value = 1 Then
                ' DateDiff with "m" counts month boundaries crossed. A range from day 1 to day 31
                ' of the same month gives 0 and passes, while day 15 of one month to day 2 of the
                ' next gives 1 and is rejected.
                If VB6VariantMethods.DateDiff6("m", dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    supSMsgBox("O arquivo de Subsídio de Vereadores só pode ser gerado para o período referente a um mês!", vbExclamation)
                    Exit Sub
                End If
            End If

            If (ChkPessoal.Value <> 1) And (ChkSubsidio.Value <> 1) And (chkEstruturaLegal.Value <> 1) And (chkDependentePensionista.Value <> 1) And (chkFichaFinanceira.Value <> 1) And (ChkPessoalAtivos.Value <> 1) Then
                supSMsgBox("Selecione o Arquivo a ser Gerado!", vbExclamation)
                Exit Sub
            End If

            ' When RelatorioCriticas_Init returns False, no generator runs and Finalize is not
            ' called.
            If Not Me.RelatorioCriticas_Init() Then
                Exit Sub
            End If

            Me.RelatorioCriticas_ValidarDeParas()

            ' Generators run in this fixed order, each only when its box is checked. An exception
            ' in any of them jumps to the handler below, so RelatorioCriticas_Finalize runs only
            ' after every checked generator has finished.
            If ChkPessoal.Value = 1 Then
                Call FunGeraPessoal()
            End If

            If ChkPessoalAtivos.Value = 1 Then
                Call FunGeraPessoalAtivos()
            End If

            If ChkSubsidio.Value = 1 Then
                Call FunGeraSubisidiosVereadores()
            End If

            If chkEstruturaLegal.Value = 1 Then
                Call FunGeraEstruturaLegal()
            End If

            If chkDependentePensionista.Value = 1 Then
                Call FunGeraDependentePensionista()
            End If

            If chkFichaFinanceira.Value = 1 Then
                Call FunGeraFichaFinanceira()
            End If


            Me.RelatorioCriticas_Finalize()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns dsFuncao for the cargo/função pair, or "" when the query cannot be opened or finds
    ''' no row. The cargo code is embedded unquoted; the função code is passed through
    ''' supDuplicaAspas and embedded as a double-quoted literal. Only the first matching row is
    ''' read.
    ''' </summary>
    Function BuscaFuncaoCargo(ByVal pCargo, ByVal PFuncao) As String

        Dim snpCargoFuncao As DAORecordset
        Dim strSQL As String

        Try

            ' Consulta a Fun  o com base no cargo recebido
            strSQL = String.Format("SELECT *" & vbNewLine & _
                "                    FROM CargoFuncao" & vbNewLine & _
                "                    WHERE cdCargo = {0}" & vbNewLine & _
                "                        AND cdFuncao = ""{1}""", pCargo, supDuplicaAspas(PFuncao))


            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, snpCargoFuncao) Then

                BuscaFuncaoCargo = ""

            Else
                If snpCargoFuncao.EOF = False Then
                    BuscaFuncaoCargo = snpCargoFuncao("dsFuncao").Value
                Else
                    BuscaFuncaoCargo = ""
                End If
            End If

        Finally

            If snpCargoFuncao IsNot Nothing Then
                snpCargoFuncao.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Looks up the row for a vínculo code. With Pinformacao 1 it returns CdComissaoPELDEVEX,
    ''' remapping 3 to 9. With any other Pinformacao it returns cdRegimeJuridicoPELDEVEX. A failed
    ''' query or missing row yields 0. Example: CdComissaoPELDEVEX 2 with Pinformacao 1 returns 2.
    ''' </summary>
    Public Function Buscavinculo(ByVal PVinculo As Object, ByVal Pinformacao As Short) As Short

        Dim strSQL As String
        Dim snpvincs As DAORecordset
        Try

            strSQL = String.Format("SELECT *" & vbNewLine & _
                    "                    FROM PELDEVEXDeParaRegimeJuridico" & vbNewLine & _
                    "                    WHERE CdVinculoGP = {0}", PVinculo)

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, snpvincs) Then
                Return 0
            Else

                If snpvincs.EOF = False Then

                    Select Case Pinformacao

                        Case 1
                            If snpvincs("CdComissaoPELDEVEX").Value = 1 Then ' Se for Efetivo
                                Return CShort(snpvincs("CdComissaoPELDEVEX").Value)

                            ElseIf snpvincs("CdComissaoPELDEVEX").Value = 3 Then ' Se for outros cargos tipo defensor, procurador... com um intuito do executivo alterar o vinculo destes para Inativo.
                                Return 9

                            Else
                                Return CShort(snpvincs("CdComissaoPELDEVEX").Value)

                            End If
                        Case Else
                            Return CShort(snpvincs("cdRegimeJuridicoPELDEVEX").Value)

                    End Select

                Else
                    Return 0

                End If

            End If

        Finally

            If snpvincs IsNot Nothing Then
                snpvincs.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Resolves a local to its unit in three queries: the organogram mask, then the local's lotação
    ''' in that organogram, then the PELDEVEXUnidadeOrcamentaria row keyed by the first segment of
    ''' the masked lotação code. It returns CdUnidade; when a query fails or a lookup finds nothing,
    ''' it returns 0.
    ''' </summary>
    Function BuscaUnidadeOrcamentaria(ByVal ParLocal As Object, ByVal ParOrganograma As Short) As Short

        Dim snpTbOrgaso As DAORecordset
        Dim snpLotacao As DAORecordset
        Dim ArrEstruturaEmpresa() As String
        Dim cdEstruturaEmpresa As String
        Dim dsEstruturaEmpresa As String
        Dim SQL As String
        Dim SnpOrgao As DAORecordset

        Try

            '  COLOCADO NA PROCEDURE O SELECT com a unidade or amentaria, como ir  o considerar as estruturas e o campo CdUnidade Controlador?
            SQL = String.Format("SELECT dsMascara" & vbNewLine & _
                  "                    FROM Organograma" & vbNewLine & _
                  "                    WHERE Organograma.CdOrganograma = {0}", ParOrganograma)


            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, snpTbOrgaso) Then
                Return 0

            End If

            SQL = String.Format("SELECT cdLotacao" & vbNewLine & _
                  "                    FROM Lotacao" & vbNewLine & _
                  "                    WHERE CdOrganograma = {0}" & vbNewLine & _
                  "                        AND cdLocal = {1}", ParOrganograma, ParLocal)

            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, snpLotacao) Then
                snpTbOrgaso.Close()
                Return 0
            End If


            ' With no lotação for this local and organogram, 0 is returned before the mask is
            ' applied.
            If snpLotacao.EOF Then
                Return 0
            End If

            'A macros que o estado montou na hora de estruturar o Organograma
            'A Lota  o   ligada   estrutura por atrav s do silrelacionamento
            'Por    conta disso Estou buscando os dados no SIL, e precisamos do Silrelacionamento
            'Sendo assim foi nessesario usar a macros montados na empresa , para que eu podesse
            'montar |1..2 exmplo para buscar na Lota  o.

            ArrEstruturaEmpresa = VB6Methods.Split6(supEditaMascara(snpLotacao("cdLotacao").Value, snpTbOrgaso("dsMascara").Value), ".", -1, CompareMethod.Binary)

            ' Only element 0 of the split is used, so a masked code such as "01.02.003" is looked
            ' up as 01.
            SQL = String.Format("SELECT cdunidade,cdorgao" & vbNewLine & _
                "                    FROM PELDEVEXUnidadeOrcamentaria" & vbNewLine & _
                "                    WHERE cdOrganograma = {0}" & vbNewLine & _
                "                        AND cdLotacao = {1}", ParOrganograma, ArrEstruturaEmpresa(0))


            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, SnpOrgao) Then
                Return 0

            End If

            ' glfOrgao is written only at this last step; earlier returns of 0 leave its previous
            ' value in place.
            If SnpOrgao.EOF = False Then
                glfOrgao = SnpOrgao("CdOrgao").Value
                Return SnpOrgao("CdUnidade").Value
            Else
                glfOrgao = 0
                Return 0
            End If


        Finally
            ' Each recordset that was opened is closed here, whichever return was taken.
            If snpTbOrgaso IsNot Nothing Then
                snpTbOrgaso.Close()
            End If

            If snpLotacao IsNot Nothing Then
                snpLotacao.Close()
            End If

            If SnpOrgao IsNot Nothing Then
                SnpOrgao.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Sets the display flags and opens the selection form on dadosSelecaoFuncionario. The dates
    ''' chosen there then feed the period fields, glbDtRef and HabilitaPessoalAtivos.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.dtDe = "01/01/" & mskPeriodo.Text
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"


            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            'Preenche Data De..Ate na Tela Principal
            mskPeriodo.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskPeriodoAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            'Salva a data de refer ncia Global

            glbDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

            ' HabilitaPessoalAtivos receives the first day of the start month, built by putting
            ' "01/" in front of the mm/yyyy text.
            Call HabilitaPessoalAtivos(VB6Methods.CDate6("01/" & mskPeriodo.FormattedText))


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the selection range from glbDtRef to the last day of its month and clears the fields.
    ''' It also resets glfGrauDependenciaIDs to its sentinel, so the spouse grade list is read from
    ''' the database again once per form load.
    ''' </summary>
    Sub Form_Load()

        Try

            dadosSelecaoFuncionario.dtAte = RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef))
            dadosSelecaoFuncionario.dtDe = glbDtRef
            glfDtCompetencia = glbDtRef
            Call ajustaPropriedadesPadrao(Form)

            Call subLimpaCampos()

            glfGrauDependenciaIDs = "#NAOVERIFICADO#"

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any exception from closing snpFuncionario is swallowed, so the form unloads regardless.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        Try
            snpFuncionario.Close()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' After the checks pass, Val keeps only the leading number of the text, so a period starting
    ''' "07/" stores 7 in glfDtMovimento.
    ''' </summary>
    Sub mskPeriodo_Enter()

        'Seleciona os funcion rios que tiveram poss veis altera  es num determinado m s

        Const SUB_NOME As String = "mskPeriodo_Enter"

        Try

            If supValidaCampo(mskPeriodo) = False Then
                Return
            End If

            If supCampoPreenchido(mskPeriodo) = False Then
                Return
            End If

            If Not funVerificaCampoDtMovimento Then
                Return
            End If

            glfDtMovimento = Val(mskPeriodo.Text)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Repeats the mskPeriodo_Enter sequence, so leaving the field after editing it also updates
    ''' glfDtMovimento.
    ''' </summary>
    Sub mskperiodo_Leave()

        'Seleciona os funcion rios que tiveram poss veis altera  es num determinado m s

        Const SUB_NOME As String = "mskPeriodo_Leave"

        Try

            If supValidaCampo(mskPeriodo) = False Then
                Return
            End If

            If supCampoPreenchido(mskPeriodo) = False Then
                Return
            End If

            If Not funVerificaCampoDtMovimento Then
                Return
            End If

            glfDtMovimento = Val(mskPeriodo.Text)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prints the signature footer through supImprimeLinha: a blank line, an observation line, the
    ''' signature lines, then a line with the city name and today's date.
    ''' </summary>
    Private Sub Rodape()

        Dim strTexto As String

        strTexto = ""
        Call supImprimeLinha(strTexto, "")

        strTexto = "OBS:__________________________________________________________________                                                                     "
        Call supImprimeLinha(strTexto, "")

        strTexto = "                                                                             ______________________________________________________________"
        Call supImprimeLinha(strTexto, "")

        strTexto = "    __________________________________________________________________                   Titular da Unidade(Ass.Nome e Cargo)              "
        Call supImprimeLinha(strTexto, "")

        strTexto = "                                                                                                                                           "
        Call supImprimeLinha(strTexto, "")

        strTexto = "                                                                             ______________________________________________________________"
        Call supImprimeLinha(strTexto, "")

        ' The city name is upper-cased, cut to 38 characters and padded with spaces to exactly 38,
        ' which keeps the date column aligned; a 10-letter name gets 28 spaces.
        strTexto = Mid(UCase(glfNmCidade), 1, 38) & Space(38 - VB6Methods.Len6(Mid(glfNmCidade, 1, 38))) & "  -  " & VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & _
            "  -  ANEXO:______               Responsável pela Informação(Ass. Nome e cargo)        "
        Call supImprimeLinha(strTexto, "")

    End Sub

    Sub txtNMArquivo_Change()
        Try

            If supAmbienteDesktop() Then
                Dir1.Text = txtNMArquivo.Drive
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The função and cargo helpers split CdCargo between two fields. A row with FKinComissionado 0
    ''' yields função "0" and cargo CdCargo; any other value yields função CdCargo and cargo "0".
    ''' </summary>
    Private Function RetornaCodigoFuncao(rs As DAORecordset) As String
        Dim CodigoFuncao As String

        If rs("FKinComissionado").Value = 0 Then
            CodigoFuncao = "0"
        Else
            CodigoFuncao = rs("CdCargo").Value
        End If
        Return CodigoFuncao
    End Function

    ''' <summary>
    ''' Chooses its branch from the result of RetornaCodigoFuncao, so CdCargo appears in at most one
    ''' of the two fields.
    ''' </summary>
    Private Function RetornaCodigoCargo(rs As DAORecordset) As String
        Dim CodigoCargo As String

        If RetornaCodigoFuncao(rs) <> "0" Then
            CodigoCargo = "0"
        Else
            CodigoCargo = rs("CdCargo").Value
        End If
        Return CodigoCargo
    End Function

    ''' <summary>
    ''' Applies the same split to nrLeiCargo: it belongs to the função when FKinComissionado is
    ''' nonzero, and otherwise to the cargo through RetornaNumeroLeiCargo.
    ''' </summary>
    Private Function RetornaNumeroLeiFuncao(rs As DAORecordset) As String
        Dim NumeroLei As String

        If rs("FKinComissionado").Value = 0 Then
            NumeroLei = "0"
        Else
            NumeroLei = rs("nrLeiCargo").Value
        End If
        Return NumeroLei
    End Function

    Private Function RetornaNumeroLeiCargo(rs As DAORecordset) As String
        Dim NumeroLeiCargo As String

        If RetornaNumeroLeiFuncao(rs) <> "0" Then
            NumeroLeiCargo = "0"
        Else
            NumeroLeiCargo = rs("nrLeiCargo").Value
        End If
        Return NumeroLeiCargo
    End Function

    ''' <summary>
    ''' Truncates to Tamanho characters and returns shorter text unchanged; "ABCDEF" with 4 gives
    ''' "ABCD", and "AB" with 4 gives "AB".
    ''' </summary>
    Private Function QuebraString(txt As String, Tamanho As Integer) As String
        Dim StrQuebrado As String
        Dim TotalCaracterEEstado As Integer
        StrQuebrado = txt

        If VB6Methods.Len6(txt) > Tamanho Then
            StrQuebrado = Mid(txt, 1, Tamanho)
        End If
        Return StrQuebrado
    End Function

    ''' <summary>
    ''' Prepends Tamanho fillers and keeps the rightmost Tamanho characters, so text is
    ''' right-aligned and longer text loses its start. "ab" with 5 gives "   ab", and "abcdefg" with
    ''' 5 gives "cdefg".
    ''' </summary>
    Private Function PadRight(txt As String, Tamanho As Integer, Optional FillerChar As String = " ") As String
        Dim strFinal As String
        Dim TotalCaracterEEstado As Integer

        strFinal = Right(VB6Methods.String6(Tamanho, FillerChar) & txt, Tamanho)

        Return strFinal
    End Function

    ''' <summary>
    ''' Appends fillers and keeps the leftmost Tamanho characters, so text is left-aligned and
    ''' longer text loses its end; "ab" with 5 gives "ab   ".
    ''' </summary>
    Private Function PadLeft(txt As String, Tamanho As Integer, Optional FillerChar As String = " ") As String
        Dim strFinal As String
        Dim TotalCaracterEEstado As Integer

        strFinal = Left(txt & VB6Methods.String6(Tamanho, FillerChar), Tamanho)

        Return strFinal
    End Function

    ''' <summary>
    ''' Realiza a verifica  o que o texto passado n o excede o limite determinado por par metro
    ''' </summary>
    ''' <param name="txt"></param>
    ''' <param name="Tamanho"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function QuebraStringOuPreencheEspaco(txt As String, Tamanho As Integer, Optional AlinhamentoEsquerda As Boolean = True) As String
        ' Forces the text to Tamanho characters. Longer text is cut at the end. Shorter text gets
        ' spaces after it when AlinhamentoEsquerda is True (via PadLeft), or before it when False
        ' (via PadRight).
        Dim EL As String
        EL = txt

        If VB6Methods.Len6(txt) <> Tamanho Then
            If VB6Methods.Len6(txt) > Tamanho Then
                EL = Mid(txt, 1, Tamanho)
            Else
                If AlinhamentoEsquerda Then
                    EL = PadLeft(txt, Tamanho)
                Else
                    EL = PadRight(txt, Tamanho)
                End If


            End If
        End If

        QuebraStringOuPreencheEspaco = EL
    End Function

    ''' <summary>
    ''' Busca os ids dos grau de dependencia que se sabe que s o conjuges no eSocial 
    ''' No Esocial os c diggo de grau dependencia 44001 = Casamento e 72001 = Uni o est vel s o c nsiderados conjuges 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RetornaIDsGrausDependenciaParaConjuge() As String
        ' Reads the grade ids once and caches them in glfGrauDependenciaIDs; later calls return
        ' the cached string until Form_Load restores the sentinel. An empty result is cached as
        ' well, and the spouse helpers treat it as having no spouse grades.
        Dim rs As DAORecordset
        Try
            'Se j  temos nossa lista de grau de dependencias que do origem a conjuge, j  temos a resposta
            If glfGrauDependenciaIDs <> "#NAOVERIFICADO#" Then
                RetornaIDsGrausDependenciaParaConjuge = glfGrauDependenciaIDs
                Exit Function
            Else
                glfGrauDependenciaIDs = ""
                ' Ids are joined with commas and the trailing comma is removed, e.g. grades 3 and
                ' 7 give "3,7", ready for the IN lists in the spouse queries.
                funCreateRecordsetEx(" SELECT CDGRAUDEPENDENCIA FROM GRAUDEPENDENCIA WHERE cdGrauDependencia_eSocial IN (44001,72001) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, 2, rs)
                While Not rs.EOF
                    glfGrauDependenciaIDs &= rs("CdGrauDependencia").Value & ","
                    rs.MoveNext()
                End While

                If glfGrauDependenciaIDs <> "" Then
                    glfGrauDependenciaIDs = Mid(glfGrauDependenciaIDs, 1, VB6Methods.Len6(glfGrauDependenciaIDs) - 1)
                End If

                RetornaIDsGrausDependenciaParaConjuge = glfGrauDependenciaIDs

            End If
        Finally
            If rs IsNot Nothing Then
                rs.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Busca os dados do conjuge de um funcion rio da tabela DEPENDENTE, quando o grau de parentesco dele for
    ''' CASAMENTO e UNIAO ESTAVEL
    ''' NOTA =  >>>>    ****** Para que esta fun  o funcione, VOC  TEM QUE CONFIGURAR AS REGRAS dos GRAUS DE DEPENDENCIAS CORRETAMENTE ANTES 
    ''' </summary>
    ''' <param name="cdPessoa"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BuscaDadosConjugeeSocial(cdPessoa As Long) As DAORecordset
        ' Reads glfGrauDependenciaIDs directly, so RetornaIDsGrausDependenciaParaConjuge must fill
        ' it first. With an empty list, or when the query fails, it returns Nothing. The recordset
        ' it returns is still open, and the caller must close it.
        Dim rs As DAORecordset
        Dim SQL As String
        If glfGrauDependenciaIDs <> "" Then
            SQL &= ""
            SQL &= " SELECT PESDEP.NmPessoa  , PESDEP.nrCPF                                      "
            SQL &= " FROM Funcionario, Pessoa , DEPENDENTE , PESSOA PESDEP  "
            SQL &= " WHERE PESSOA.CdPessoa = DEPENDENTE.CdPessoa            "
            SQL &= "   AND PESSOA.CdPessoa = FUNCIONARIO.CdPessoa           "
            SQL &= " AND PESDEP.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE    "
            SQL &= String.Format(" AND DEPENDENTE.CdGrauDependencia IN({0})            ", glfGrauDependenciaIDs)
            SQL &= String.Format(" AND DEPENDENTE.CdPessoa = {0}", cdPessoa)
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, rs) Then
                Exit Function
            End If
            BuscaDadosConjugeeSocial = rs
        End If
    End Function

    ''' <summary>
    ''' Retorna o CPF do Conjuge de um Funcion rio com base no da tabela de dependente , quando o grau de parentesco dele for
    ''' CASAMENTO e UNIAO ESTAVEL
    ''' NOTA =  >>>>    ****** Para que esta fun  o funcione, VOC  TEM QUE CONFIGURAR AS REGRAS dos GRAUS DE DEPENDENCIAS CORRETAMENTE ANTES 
    ''' </summary>
    ''' <param name="rs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RetornaCPFConjuge(rs As DAORecordset) As String
        ' Has the same precondition on glfGrauDependenciaIDs. Returns nrCPF from the first
        ' matching dependant, or "" when the list is empty, the query fails or no such dependant
        ' exists.
        Dim Conjuge As String
        Dim SQL As String
        Dim rsDependente As DAORecordset

        'Estes s o os grau de paresco que podem ser co niderados por Conjuge para efeito de arquivo do e-social
        If glfGrauDependenciaIDs = "" Then
            Conjuge = ""
            Return Conjuge

        End If

        SQL &= " SELECT PESDEP.*                                        "
        SQL &= " FROM Funcionario, Pessoa , DEPENDENTE , PESSOA PESDEP  "
        SQL &= " WHERE PESSOA.CdPessoa = DEPENDENTE.CdPessoa            "
        SQL &= "   AND PESSOA.CdPessoa = FUNCIONARIO.CdPessoa           "
        SQL &= " AND PESDEP.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE    "
        SQL &= String.Format(" AND DEPENDENTE.CdGrauDependencia IN({0})            ", glfGrauDependenciaIDs)
        SQL &= String.Format(" AND DEPENDENTE.CdPessoa = {0}", rs("cdPessoa").Value)
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, rsDependente) Then
            Conjuge = ""
            Return Conjuge
        End If

        If rsDependente.EOF = False Then
            Conjuge = rsDependente("nrCPF").Value
        Else
            Conjuge = ""
        End If

        RetornaCPFConjuge = Conjuge

    End Function

    ''' <summary>
    ''' Counts the distinct dependants of the row's cdPessoa across all grades; "00" is returned
    ''' when the query fails.
    ''' </summary>
    Private Function RetornaQuantidadeDependentes(rs As DAORecordset) As String
        Dim QuantidadeDependentes As String
        Dim SQL As String

        SQL &= " SELECT COUNT(DISTINCT DEPENDENTE.cdPessoaDependente) CONTAGEM                                        "
        SQL &= " FROM Funcionario, Pessoa , DEPENDENTE , PESSOA PESDEP  "
        SQL &= " WHERE PESSOA.CdPessoa = DEPENDENTE.CdPessoa            "
        SQL &= "   And PESSOA.CdPessoa = FUNCIONARIO.CdPessoa           "
        SQL &= " And PESDEP.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE    "

        SQL &= " And DEPENDENTE.CdPessoa = " & rs("cdPessoa").Value

        Dim rsDependente As DAORecordset
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynamic, glbPlataforma, rsDependente) Then
            QuantidadeDependentes = "00"
            Return QuantidadeDependentes

        End If


        If rsDependente.EOF = False Then
            ' A single "0" is put in front of the count, so 3 gives "03" and 12 gives "012".
            QuantidadeDependentes = "0" & CStr(rsDependente("CONTAGEM").Value)
        Else
            QuantidadeDependentes = "00"
        End If

        RetornaQuantidadeDependentes = QuantidadeDependentes
    End Function

    ''' <summary>
    ''' "E" maps to "01"; every other stored value maps to "02".
    ''' </summary>
    Private Function RetornaCodigoRegimeContrato(rs As DAORecordset) As String
        If rs("FKREGIMECONTRATO").Value = "E" Then
            RetornaCodigoRegimeContrato = "01"
        Else
            RetornaCodigoRegimeContrato = "02"
        End If
    End Function

    ''' <summary>
    ''' Puts "0" in front of the stored code, e.g. 4 gives "04"; a null column gives "".
    ''' </summary>
    Private Function RetornaCodigoSituacaoContrato(rs As DAORecordset) As String
        Dim CodigoSituacaoContrato As String

        CodigoSituacaoContrato = ""

        If IsNull(rs("FKSITUACAOCONTRATO").Value) = False Then
            CodigoSituacaoContrato = "0" & CStr(rs("FKSITUACAOCONTRATO").Value)
        End If

        RetornaCodigoSituacaoContrato = CodigoSituacaoContrato
    End Function


    ''' <summary>
    ''' Divides FKHORASMES by 5, e.g. 200 gives "40"; a null column gives "00".
    ''' </summary>
    Private Function RetornaCargaHoraria(rs As DAORecordset) As String
        Dim CargaHoraria As String

        CargaHoraria = "00"
        If IsNull(rs("FKHORASMES").Value) = False Then
            CargaHoraria = rs("FKHORASMES").Value / 5
        End If

        RetornaCargaHoraria = CargaHoraria
    End Function

    ''' <summary>
    ''' A stored 9 is written as 0, so 9 gives "00", 4 gives "04", and null gives "00".
    ''' </summary>
    Private Function RetornaPrerequisitoCargo(rs As DAORecordset) As String
        Dim prerequisitocargo As String

        prerequisitocargo = "00"
        If IsNull(rs("FKNIVELTC").Value) = False Then
            prerequisitocargo = "0" & CStr(If(rs("FKNIVELTC").Value = 9, 0, rs("FKNIVELTC").Value))
        End If

        RetornaPrerequisitoCargo = prerequisitocargo
    End Function
End Class
