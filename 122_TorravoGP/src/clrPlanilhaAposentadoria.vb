''' <summary>
''' Drives a report form that prints one formatted document per employee chosen by reference date
''' and organizational unit, over the Funcionario, Pessoa, Cargo and Lotacao tables. The selection
''' dialog fills the shared Seleciona object and the date field. Printing then checks the date,
''' builds a SQL query from that object and opens it into the shared recordset snpPessoa.
''' subImprimeFormatador walks that recordset, sets the fd_ values for each employee and shows the
''' formatting dialog modally once per row. When the period's month differs from glbDtRef, or
''' inCedencia or inFuncao is set, a temporary work table takes the place of Funcionario and is
''' deleted after printing.
''' </summary>
Public Class clrPlanilhaAposentadoria
    Inherits SULibrary.SUControlador


    Private dadosSelecaoFuncionario As Seleciona
    Private locMascara As String = ""
    Private LocTamanhoMascara As Short
    Private locDtRef As String = ""
    Private locImpressao As Short

    ''' <summary>
    ''' Reset to a single element at the start of each print run.
    ''' </summary>
    Private locLota() As VB6FixedString_25
    Private locTamanhoNivel_1 As Short

    ''' <summary>
    ''' Flag for the first-paint clear: set to DESLIGADO in Form_Load and to LIGADO once Form_Paint
    ''' has cleared the form.
    ''' </summary>
    Private locsupLimpaForm As Short

    ''' <summary>
    ''' Opened by sbbButtonBar_Imprime; read row by row and closed by subImprimeFormatador.
    ''' </summary>
    Private snpPessoa As VBLibrary.DAORecordset

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtRefPeriodo As SUControls.ISUMask

    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event name falls through and does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()


            End Select

        Catch excecaoPadrao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Public Sub sbbButtonBar_Imprime()
        ' Holds either "Funcionario" or the name of a generated work table, and is passed as the
        ' source-table name to every selection helper.
        Dim locFiltro As Object

        Dim intMaxNivel As Short

        Try

            ReDim locLota(0)

            If mskDtRefPeriodo.Text = "__/__/____" Or mskDtRefPeriodo.Text = "" Then
                supSMsgBox("Data inválida.", vbOKOnly + vbExclamation)
                Exit Sub
            ElseIf Not VBLibrary.VB6Methods.IsDate6(locDtRef) Then
                supSMsgBox("Data inválida.", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            locImpressao = 0

            ' An organogram code of 0 means none was chosen, so the principal organogram is used
            ' and written back into the selection.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
            End If

            locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))


            ' The grouping depth is the larger of the totalization and page-break levels:
            ' totalization 2 and page break 3 give 3.
            intMaxNivel = dadosSelecaoFuncionario.nrNivelTotalizacao
            If dadosSelecaoFuncionario.nrNivelSaltoPagina >= intMaxNivel Then
                intMaxNivel = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            LocTamanhoMascara = 0

            If intMaxNivel > 0 Then
                ' Prefix length of a lotação code down to that level. The query uses it to take
                ' left() of cdLotacao for grouping and ordering. It stays 0 when no level is set.
                LocTamanhoMascara = CShort(VBLibrary.VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), intMaxNivel)))
            End If

            ' Length of the first mask segment: a mask "99.999" has its dot at position 3, giving
            ' 2. A mask with no dot gives -1.
            locTamanhoNivel_1 = CShort(InStr(locMascara, ".") - 1)

            locFiltro = "Funcionario"

            ' A work table is needed when the period's month/year is not the current reference
            ' month, or when cession or function data is asked for.
            If (VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The name is built from the seconds since midnight: Timer 3725.4 formats to
                ' "003725", giving "Work003725".
                locFiltro = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locFiltro, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.nmFuncionario, Pessoa.tpSexo, Pessoa.dtNascimento, "
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho,"
            glbSQL = glbSQL & " Funcionario.dtRescisao, Funcionario.cdCargo, Cargo.dsCargo, Lotacao.cdLotacao "


            If intMaxNivel > 0 Then
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ")" &
                         " as x "
            End If

            ' Codes above 100 take the break path, which adds the TMPSELECAOMATRICULAQUEBRA table
            ' and its cdLotacaoQuebra column.
            If (dadosSelecaoFuncionario.cdOrganograma > 100) Then
                glbSQL = glbSQL & ", cdLotacaoQuebra "
            End If

            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cargo, Lotacao"

            If (dadosSelecaoFuncionario.cdOrganograma > 100) Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If

            glbSQL = glbSQL & " Where "

            ' Dismissed employees are always let through the selection clause. Whether they stay
            ' is decided by inDemitidosMes below.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            ' The first four characters of the selection clause are dropped so it can follow WHERE
            ' directly. The full clause is appended again further down.
            glbSQL = glbSQL & Mid(funSQLSelecao(CStr(locFiltro), dadosSelecaoFuncionario), 5)

            glbSQL = glbSQL & " And (Pessoa.CdPessoa = Funcionario.cdPessoa)"

            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' Keeps employees not dismissed by one month after dtAte minus one day; when dtAte
                ' is the first of a month, that is the last day of the same month. The date is
                ' written as a #mm/dd/yyyy# literal.
                glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Support.DateToDouble6(VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1 _
                         , "mm/dd/yyyy", 0, 0) & "#) "
            End If

            glbSQL = glbSQL & " And (Cargo.CdCargo = Funcionario.cdCargo)"

            glbSQL = glbSQL & " And (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


            If (dadosSelecaoFuncionario.cdOrganograma > 100) Then
                ' Fills the break table before the query runs. Its rows are tied to the current
                ' user through cdUsuario and nrUsuario.
                GERATMPSELECAOMATRICULAQUEBRA(CStr(locFiltro), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
            End If


            If (dadosSelecaoFuncionario.cdOrganograma > 100) Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & "  AND Lotacao.cdLocal = Funcionario.cdLocal)"
            End If

            glbSQL = glbSQL & funSQLSelecao(CStr(locFiltro), dadosSelecaoFuncionario)

            If (dadosSelecaoFuncionario.cdOrganograma > 100) Then
                glbSQL = glbSQL & ")"
            End If

            glbSQL = glbSQL & " ORDER BY "

            If intMaxNivel > 0 Then
                ' When grouping is active, rows are ordered by lotação before the name or
                ' registration order chosen in inOrdemClass.
                glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato "
            Else
                glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato "
            End If

            If locFiltro <> "Funcionario" Then
                ' Rewrites the query to read from the work table in place of Funcionario.
                glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locFiltro), glbSQL)
            End If

            ' Opens a read-only recordset; if it fails, the method leaves at once.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, tpSomenteLeitura,
                                          glbPlataforma, snpPessoa) Then
                Exit Sub
            End If

            If snpPessoa.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
            Else
                subImprimeFormatador()
            End If

            'apaga tabela e registros temporarios
            If locFiltro <> "Funcionario" Then
                ' Removes the temporary work table and its rows once printing is done.
                subTabWorkFuncionarioDelecao(CStr(locFiltro))
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch excecaoPadrao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

    End Sub


    ''' <summary>
    ''' Sets the options shown in the selection dialog and seeds its start date from the mask. After
    ''' Show returns, it copies the chosen end date back into both the mask and locDtRef.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inOpcaoQuebraLotacao = 0
            dadosSelecaoFuncionario.inOpcaoQuebraCargo = -1
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            dadosSelecaoFuncionario.dtDe = mskDtRefPeriodo.Text

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtRefPeriodo.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
            locDtRef = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
        Catch excecaoPadrao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()

        Try

            ' Both dates start at today, and dismissed employees are included by default.
            ajustaPropriedadesPadrao(MyBase.Form)

            dadosSelecaoFuncionario.dtAte = CStr(Now)
            dadosSelecaoFuncionario.dtDe = CStr(Now)

            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

            locDtRef = CStr(Now)

            mskDtRefPeriodo.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

            locsupLimpaForm = DESLIGADO

            InstanciaProgressoDestroi()

        Catch excecaoPadrao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub Form_Paint()

        Try

            ' Clears the form on paint while the flag tests as off, then sets it to LIGADO.
            If Not locsupLimpaForm Then
                supLimpaForm(MyBase.Form)
                locsupLimpaForm = LIGADO
            End If

        Catch excecaoPadrao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            ' Resets the break organogram setting of the shared selection when the form closes.
            dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        Catch excecaoPadrao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one formatted document per row of snpPessoa until the rows run out or
    ''' glbRelatorioCancelado is set, then closes the recordset and finishes the print job.
    ''' </summary>
    Private Sub subImprimeFormatador()

        Dim locPrimeiraVez As Boolean

        Try

            locPrimeiraVez = True

            fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(7, 8, 49)

            ' If printing can't start, the method leaves before reading any row.
            If Not supInicializaImpressaoFormatacao(7, 8, 0, "", 0, True) Then
                Exit Sub
            End If

            While (Not snpPessoa.EOF) And (Not glbRelatorioCancelado)

                ' These fd_ values identify the current employee to the formatting routines. The
                ' calculation date comes from dtDe, which the selection dialog seeds from the
                ' mask.
                fd_cdMatricula = CInt(snpPessoa("cdMatricula").Value)
                fd_sqContrato = CShort(snpPessoa("sqContrato").Value)
                fd_cdEscalaTrabalho = CStr(snpPessoa("cdEscalaTrabalho").Value)
                fd_DataCalculo = dadosSelecaoFuncionario.dtDe

                ' Drops this user's work tables FDWORK52 to FDWORK56 before each employee. A
                ' failed drop, for example of a table that does not exist, is ignored because the
                ' If bodies are empty.
                glbSQL = "Drop Table FDWORK52_" & glbCdUsuario
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC, tpSomenteLeitura,
                                              glbPlataforma) Then
                End If
                glbSQL = "Drop Table FDWORK53_" & glbCdUsuario
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC, tpSomenteLeitura,
                                              glbPlataforma) Then
                End If
                glbSQL = "Drop Table FDWORK54_" & glbCdUsuario
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC, tpSomenteLeitura,
                                              glbPlataforma) Then
                End If
                locSQL = "Drop Table FDWORK55_" & glbCdUsuario
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC, tpSomenteLeitura,
                                              glbPlataforma) Then
                End If
                locSQL = "Drop Table FDWORK56_" & glbCdUsuario
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC, tpSomenteLeitura,
                                              glbPlataforma) Then
                End If

                Call QueryHabilita(7,
                                   8,
                                   snpPessoa("cdMatricula").Value,
                                   snpPessoa("sqContrato").Value, "", "", "52False",
                                   False, dadosSelecaoFuncionario, False, -1)

                ' On the first row only, and only when query 9999 is in use, the informative
                ' fields are loaded and their dialog is shown. A load failure ends the loop.
                If supUtilizaQuery(9999) And locPrimeiraVez Then
                    If Not supCarregaCamposInformativos() Then
                        Exit While
                    End If
                    frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"

                    frmImpressaoFormatacaoDocumento.Show(1, Nothing)
                    locPrimeiraVez = False

                End If

                frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
                ' Shown modally once per employee.
                frmImpressaoFormatacaoDocumento.Show(1, Nothing)

                ' Closes every snapshot opened for this employee and shrinks the array to 0 so the
                ' next row starts with none.
                For glbErro = 1 To UBoundGlbMatrizSnapShot
                    glbMatrizSnapShot(glbErro).Close()
                Next
                ReDimGlbMatrizSnapShot(0)
                snpPessoa.MoveNext()
            End While

            snpPessoa.Close()

            supFinalizaImpressaoFormatacao(True)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch excecaoPadrao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
        ' Creates the selection object here, so every handler can use dadosSelecaoFuncionario
        ' without checking for Nothing.
        dadosSelecaoFuncionario = New Seleciona()
    End Sub

End Class
