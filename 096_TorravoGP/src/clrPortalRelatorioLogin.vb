' Prints the portal-access login report for the people picked in a person selection, in one of two
' modes: divergent logins or available logins. Form_Load sets up the selection object and the
' portal instance. The Imprime button runs Imprime, which reads the instance parameters, builds
' one SQL query over the employee and person views joined with the selection work table, and walks
' the result ordered by CPF. ValidarFuncionario reads each run of rows sharing a CPF as one group,
' compares name, birth date and mother name, and prints through ImprimeLinha; rows with CPF zero
' are handled apart. Every printed line is built in the shared field locLinha, so the printing
' steps run one after another.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary

Public Class clrPortalRelatorioLogin
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria read only by criaTabelaWork to decide whether a separate work table is
    ''' created.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Buffer for the rows of one CPF group in ValidarFuncionario. It always holds one spare empty
    ''' slot at its upper bound, so readers stop at UBound - 1.
    ''' </summary>
    Private ArrayDados() As typDados

    Private glfclsSelecionaPessoa As clsSelecionaPessoa
    ''' <summary>
    ''' Name of the work table produced by GeraSelecao, joined into the report query.
    ''' </summary>
    Private glfNomeTabelaSeleciona As String = ""
    ''' <summary>
    ''' Shared line buffer: ImprimeLinha fills it column by column before each print, and
    ''' validaCpfDll appends error text to it.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Portal instance that supplies InstanciaID for the parameter lookup and the empresas
    ''' recordset that limits the query.
    ''' </summary>
    Private glfPortalSevidorInstancia As clsPortalServidorBLL

    ''' <summary>
    ''' Creates a new integrator in the ByRef argument and connects it to "GP" using the INI path.
    ''' On failure it shows a message and returns False, leaving the caller with an unconnected
    ''' object.
    ''' </summary>
    Private Function inicializaDLL(ByRef locIntegra As SULibrary.clsIntegrador) As Boolean

        inicializaDLL = True
        locIntegra = New SULibrary.clsIntegrador

        If Not locIntegra.Conecta("GP", glbCaminhoArquivoINI, True) Then
            Call supSMsgBox("Não foi possivel conectar ao GP", vbExclamation + vbOKOnly)
            inicializaDLL = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Asks the integrator to run the PS_VALIDAR_CPF operation for one CPF. If the call fails and
    ''' ValidouCPF is "N", the returned error text is appended to locLinha and the result stays
    ''' True. Any other ValidouCPF value disconnects, shows a connection message and returns False.
    ''' </summary>
    Private Function validaCpfDll(ByVal locIntegra As SULibrary.clsIntegrador, ByVal locRetorno As Object, ByVal locCpf As String) As Boolean

        Dim locContainer As New SULibrary.clsContainer

        validaCpfDll = True

        locContainer.Fields("Operacao").AsString = "PS_VALIDAR_CPF"
        locContainer.Fields("CPF").AsString = locCpf

        If Not locIntegra.Executa2("GPComandos", locContainer, locRetorno) Then
            Dim locErro As String = locRetorno("Erro").AsString
            Dim locValidouCPF As String = locRetorno("ValidouCPF").AsString

            If Not locRetorno("ValidouCPF").AsString = "N" Then
                locIntegra.Desconecta()
                Call supSMsgBox("Não foi possivel conectar ao GP", vbExclamation + vbOKOnly)
                validaCpfDll = False
            Else
                locLinha &= locRetorno("Erro").AsString & vbNewLine
            End If


        End If


    End Function

    ''' <summary>
    ''' Builds and prints the report. imprimeDivergentes chooses between listing CPF groups whose
    ''' data disagree (True) and listing one line per consistent CPF (False). Each run regenerates
    ''' the selection table before querying.
    ''' </summary>
    Private Sub Imprime(ByVal imprimeDivergentes As Boolean)

        Dim snpLoc As DAORecordset
        Dim nmTabelaWork As String = ""
        Dim blnimprimeCPFZero As Boolean
        Dim cNmTipoRelatorio As String = ""


        If imprimeDivergentes Then
            cNmTipoRelatorio = "Logins Divergentes"
        Else
            cNmTipoRelatorio = "Logins Disponível"
        End If
        blnimprimeCPFZero = False
        glfNomeTabelaSeleciona = glfclsSelecionaPessoa.GeraSelecao


        ' Reads the instance's rule for leaving out terminated employees; the same recordset
        ' variable is reused afterwards for the main query.
        glbSQL = "Select DT_CONSIDERADEMITIDOS,IN_CONSIDERADEMITIDOS from PORTAL_PARAMETROS "
        glbSQL += " WHERE ID_INSTANCIA = " + CStr(glfPortalSevidorInstancia.InstanciaID)

        ' Continues only when the parameter recordset is created; otherwise nothing is printed.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.supSnapShot, glbPlataforma, snpLoc)) = 0 Then

            glbSQL = " SELECT DISTINCT P.nrCPF, P.cdPessoa, F.cdEmpresa, P.nmPessoa,"
            glbSQL += "        P.nmMae, CONVERT(VARCHAR(10),P.DtNascimento,105) as DtNascimento"
            glbSQL += "   FROM GPview_eSocial_EmpresaFuncionario F"
            glbSQL += "  INNER JOIN GPview_eSocial_EmpresaPessoa P "
            glbSQL += "          ON (P.cdPessoa = F.cdPessoa "
            glbSQL += "          AND P.cdEmpresa = F.cdEmpresa "
            glbSQL += "          AND P.tpInscricao = F.tpInscricao "
            glbSQL += "          AND P.NrInscricao = F.NrInscricao "
            ' For a non-zero CPF, only the person with the highest cdPessoa for that CPF in the
            ' same company passes the join, so repeated records of one person in a company
            ' collapse to one row. Rows with CPF zero are kept unchanged.
            glbSQL += "          AND P.cdPessoa =  IIF(P.nrCpf = 0, P.cdPessoa, (SELECT MAX(VM.cdPessoa) FROM GPview_eSocial_EmpresaPessoa VM WHERE VM.cdEmpresa = P.cdEmpresa AND VM.NrCpf = P.nrCpf)))"
            glbSQL += "  INNER JOIN " + NomeDatabaseGPWork + ".DBO." + glfNomeTabelaSeleciona + " W "
            glbSQL += "          ON (W.cdEmpresa = P.cdEmpresa "
            glbSQL += "          AND W.tpInscricao = P.tpInscricao "
            glbSQL += "          AND W.nrInscricao = P.nrInscricao "
            glbSQL += "          AND W.cdPessoa = P.cdPessoa) "
            glbSQL += " WHERE P.cdEmpresa IN ("
            ' Company filter: instance companies 1 and 5 give "IN (1,5)", and with no companies
            ' the list becomes "IN (0)".
            If glfPortalSevidorInstancia.empresas.Count = 0 Then
                glbSQL += "0"
            Else
                glfPortalSevidorInstancia.empresas.MoveFirst()
                While Not glfPortalSevidorInstancia.empresas.EOF
                    glbSQL &= glfPortalSevidorInstancia.empresas.FieldByName("cdEmpresa").AsInteger
                    glfPortalSevidorInstancia.empresas.MoveNext()
                    If Not glfPortalSevidorInstancia.empresas.EOF Then
                        glbSQL += ","
                    End If
                End While
                ' Rewinds empresas so later readers see it from its first row.
                glfPortalSevidorInstancia.empresas.MoveFirst()
            End If

            glbSQL += ")"

            ' When IN_CONSIDERADEMITIDOS is 1, a missing dtRescisao is treated as a far-future
            ' date. Employees with no termination date therefore always pass, and terminated ones
            ' pass only if terminated on or after DT_CONSIDERADEMITIDOS.
            If Not snpLoc.EOF Then
                If snpLoc.Fields("IN_CONSIDERADEMITIDOS").Value = 1 Then
                    glbSQL += " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" + VB6Methods.Format6(snpLoc.Fields("DT_CONSIDERADEMITIDOS").Value, "mm/dd/yyyy") + "#"
                End If
            End If

            ' The CPF ordering is required: ValidarFuncionario treats consecutive rows with the
            ' same CPF as one group.
            glbSQL += " Order by NrCpf, nmPessoa"
            ' The parameter values are already copied into the SQL text, so the recordset can be
            ' closed before reopening it with the main query.
            snpLoc.Close()

            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.supSnapShot, glbPlataforma, snpLoc)) = 0 Then

                If snpLoc.RecordCount = 0 Then
                    Call supSMsgBox("Não há informações para impressão.", vbInformation + vbOKOnly)
                Else

                    ' Cleared so the locLinha prefix in the title adds nothing.
                    locLinha = ""

                    ' The header is passed as four <@...@> segments: company name, title with the
                    ' report type, reference month/year, and column captions laid out to match the
                    ' ImprimeLinha positions.
                    If supInicializaRelatorio(CShort("179"), "<@" + glbNomeEmpresa + "@>" +
                        "<@" + locLinha + "Relação de Acesso ao Portal do Servidor - " + cNmTipoRelatorio + " @>" +
                        "<@" + VB6Methods.Format6(glbDtRef, "mm/yyyy") + "@>" +
                        "<@ CPF            EMP Nome                                               DataNasc   Nome da Mae                                        @>", Nothing) Then
                        ' Starts the line buffer as 132 blanks for supMontaLinha to fill.
                        locLinha = Space(132)


                        Do While snpLoc.EOF = False

                            ' CPF zero rows cannot be grouped by CPF, so each one is printed on
                            ' its own line, and only in divergent mode.
                            If snpLoc.Fields("nrCpf").Value = "0" Then
                                blnimprimeCPFZero = True

                                If imprimeDivergentes Then
                                    Call ImprimeLinhaCpfZero(snpLoc)
                                End If

                            Else

                                ' After a run of CPF zero rows, the first real CPF prints the
                                ' buffer once before the groups continue.
                                If blnimprimeCPFZero Then
                                    blnimprimeCPFZero = False
                                    supImprimeLinha(locLinha, "")
                                End If
                                ' ValidarFuncionario consumes the whole group and leaves the
                                ' cursor on its last row, so the MoveNext below lands on the next
                                ' CPF.
                                Call ValidarFuncionario(snpLoc, imprimeDivergentes)

                            End If

                            snpLoc.MoveNext()
                        Loop

                        If nmTabelaWork <> "Funcionario" Then
                            Call subTabWorkFuncionarioDelecao(nmTabelaWork)
                        End If
                        Call supFinalizaRelatorio(Nothing)

                    End If

                End If

                snpLoc.Close()
                ' Restores the mouse pointer and re-enables Imprime once the main query has
                ' opened, whether or not rows were found.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                sbbButtonBar.Buttons.Item("Imprime").Enabled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fixes the selection flags at inComContrato = 1, inSemContrato = 0 and inEmpresasCNPJ = 1,
    ''' turns off their Enable flags, and loads the portal instance for glbCdEmpresa.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me.Form)
            glfclsSelecionaPessoa = New clsSelecionaPessoa()

            'FUNCIONARIO
            sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Visible = True


            ' Divergent logins is the default report mode.
            optListaDivergente.Value = True

            glfclsSelecionaPessoa.inComContratoEnable = False
            glfclsSelecionaPessoa.inComContrato = 1
            glfclsSelecionaPessoa.inSemContratoEnable = False
            glfclsSelecionaPessoa.inSemContrato = 0
            glfclsSelecionaPessoa.inEmpresasCNPJEnable = False
            glfclsSelecionaPessoa.inEmpresasCNPJ = 1

            'INICIALIZAR O PORTAL DO SERVIDOR
            glfPortalSevidorInstancia = New clsPortalServidorBLL

            ' Must run before any print, because Imprime reads InstanciaID and empresas from this
            ' object.
            glfPortalSevidorInstancia.Inicializa(glbCdEmpresa)

        Catch objException As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Releases the selection object created in Form_Load.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try


            glfclsSelecionaPessoa = Nothing

        Catch objException As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Runs Imprime in divergent mode when optListaDivergente is set and in available mode when
    ''' optListaLogon is set; errors go to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try
            If optListaDivergente.Value Then
                Imprime(True)
            End If
            If optListaLogon.Value Then
                Imprime(False)
            End If

        Catch objException As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to its defaults: divergent mode selected and the print button enabled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            optListaDivergente.Value = True
            optListaLogon.Value = False

            sbbButtonBar.Buttons.Item("Imprime").Enabled = True


        Catch objException As Exception

            Call supTrataErro(Err, vbNullString)

        End Try

    End Sub
    ''' <summary>
    ''' Routes the "Seleciona" event to the person selection; any other event shows the translated
    ''' text of the current Err.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            If parEvento = "Seleciona" Then
                Call cmdSeleciona_click()
            Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            End If

        Catch objException As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub
    ''' <summary>
    ''' Opens the person selection whose result GeraSelecao later turns into the work table used by
    ''' Imprime.
    ''' </summary>
    Private Sub cmdSeleciona_click()

        Try

            Call glfclsSelecionaPessoa.Seleciona()


        Catch objException As Exception

            Call supTrataErro(Err, vbNullString)

        End Try


    End Sub
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Masks an 11-digit CPF, so 12345678901 becomes 123.456.789-01.
    ''' </summary>
    Private Function formataCPF(ByVal nrCpf As String) As String
        formataCPF = VB6Methods.Format6(nrCpf, "000\.000\.000\-00")


    End Function

    ''' <summary>
    ''' Truncates texto to tamanho characters, then pads it with Resto up to that width: on the
    ''' right when finalDireita is True, otherwise on the left. For example, company 7 with (3, "0",
    ''' False) gives "007".
    ''' </summary>
    Private Function LimitaTexto(ByVal texto As String, ByVal tamanho As Short, ByVal Resto As String, Optional ByVal finalDireita As Boolean = True) As String

        'CORRIGE TEXTO COM TAMANHO MAIOR QUE O LIMITE
        LimitaTexto = Microsoft.VisualBasic.Left(texto, tamanho)

        'PEGA O TAMANHO EXATO ENTRE A DIFERENCA DO TAMANHO CUSTOMIZADO E O TAMANHO DO CORTE
        '   e incrementa a string com o valor a ser reposto no espaco
        If finalDireita Then

            'por exemplo: ("FIGUEIRA", 15, "F") -> "FIGUEIRAFFFFFFF"

            LimitaTexto = LimitaTexto + VB6Methods.String6(tamanho - VB6Methods.Len6(LimitaTexto), Resto)

        Else

            'por exemplo: ("FIGUEIRA", 15, "F") -> "FFFFFFFFIGUEIRA"

            LimitaTexto = VB6Methods.String6(tamanho - VB6Methods.Len6(LimitaTexto), Resto) + LimitaTexto

        End If

    End Function

    ''' <summary>
    ''' Returns "Funcionario" unless the selection has a dtAte value or the inCedencia or inFuncao
    ''' flag set. In that case it creates a work table named "Work" plus the Timer value formatted
    ''' to six digits, and returns that name.
    ''' </summary>
    Private Function criaTabelaWork() As String

        criaTabelaWork = "Funcionario"
        If dadosSelecaoFuncionario.dtAte <> "" Or
            dadosSelecaoFuncionario.inCedencia Or
            dadosSelecaoFuncionario.inFuncao Then

            criaTabelaWork = "Work" + VB6Methods.Format6(VB6Methods.Timer6(), "000000")

            Call subTabWorkFuncionarioCriacao(criaTabelaWork, dadosSelecaoFuncionario, False, False, False)

        End If

    End Function

    ''' <summary>
    ''' Reads all consecutive rows sharing the current CPF into ArrayDados, starting at the cursor,
    ''' and flags whether name, birth date or mother name differ between them. In divergent mode a
    ''' flagged group prints every row, with the CPF only on the first. In available mode an
    ''' unflagged group prints only its first row.
    ''' </summary>
    Private Sub ValidarFuncionario(ByVal snpLoc As DAORecordset, ByVal imprimeDivergente As Boolean)


        Dim inDifNome As Boolean = False
        Dim inDifDtNascimento As Boolean = False
        Dim inDifNmMae As Boolean = False
        Dim nmLoc As String = ""
        Dim dtLoc As String = ""
        Dim nmMae As String = ""
        Dim cpf As String = ""
        Dim i As Short
        Dim PrimeiraVez As Boolean

        Dim mesma As Boolean = True

        ReDim ArrayDados(0)

        'REALIZAR AQUI A VALIDACAO PELOS DADOS DA ARRAY
        cpf = modComum.TrataNulo(snpLoc.Fields("nrCpf").Value, "V")

        Do While mesma = True

            cpf = modComum.TrataNulo(snpLoc.Fields("nrCpf").Value, "V")

            ' The first non-empty value becomes the reference, and a blank before it is replaced
            ' rather than counted as a difference. For example, "", "ANA" is not divergent, but
            ' "ANA", "" is.
            If nmLoc = "" Then
                nmLoc = modComum.TrataNulo(snpLoc.Fields("nmPessoa").Value, "S")
            End If
            If nmLoc <> modComum.TrataNulo(snpLoc.Fields("nmPessoa").Value, "S") Then
                inDifNome = True
            End If

            If nmMae = "" Then
                nmMae = modComum.TrataNulo(snpLoc.Fields("nmMae").Value, "S")
            End If
            ' A mother name with no letters left after removing accents, such as an empty or
            ' punctuation-only one, is flagged even when the group has a single row.
            If nmMae <> modComum.TrataNulo(snpLoc.Fields("nmMae").Value, "S") Or retornaLetras(snpLoc.Fields("nmMae").Value) = "" Then
                inDifNmMae = True
            End If

            If dtLoc = "" Then
                dtLoc = modComum.TrataNulo(snpLoc.Fields("dtNascimento").Value, "S")
            End If
            If dtLoc <> modComum.TrataNulo(snpLoc.Fields("dtNascimento").Value, "S") Then
                inDifDtNascimento = True
            End If

            ' Fills the spare last slot, then grows the array by one, so the last slot is always
            ' empty after the loop. A two-row group ends with UBound 2 and data in slots 0 and 1.
            ArrayDados(VB6ArrayMethods.UBound6(ArrayDados, 1)).cpf = modComum.TrataNulo(snpLoc.Fields("nrCpf").Value, "V")
            ArrayDados(VB6ArrayMethods.UBound6(ArrayDados, 1)).emp = modComum.TrataNulo(snpLoc.Fields("cdEmpresa").Value, "V")
            ArrayDados(VB6ArrayMethods.UBound6(ArrayDados, 1)).nome = modComum.TrataNulo(snpLoc.Fields("nmPessoa").Value, "S")
            ArrayDados(VB6ArrayMethods.UBound6(ArrayDados, 1)).mae = modComum.TrataNulo(snpLoc.Fields("nmMae").Value, "S")
            ArrayDados(VB6ArrayMethods.UBound6(ArrayDados, 1)).dtnasc = modComum.TrataNulo(snpLoc.Fields("dtNascimento").Value, "S")
            ReDim Preserve ArrayDados(VB6ArrayMethods.UBound6(ArrayDados, 1) + 1)


            snpLoc.MoveNext()

            ' The loop ends at end of data or when the next row has another CPF; either way the
            ' cursor is one row past the group.
            If snpLoc.EOF = True Then
                mesma = False
            Else
                If modComum.TrataNulo(snpLoc.Fields("nrCpf").Value, "V") <> cpf Then
                    mesma = False
                End If
            End If

        Loop

        ' Steps back onto the group's last row because Imprime calls MoveNext after this returns;
        ' without this step the first row of the next group would be skipped.
        snpLoc.MovePrevious() 'VOLTA UMA NA ORIGEM

        If (inDifNome Or inDifDtNascimento Or inDifNmMae) And imprimeDivergente = True Then

            PrimeiraVez = False

            For i = 0 To VB6ArrayMethods.UBound6(ArrayDados, 1) - 1

                ' The same three flags are passed for every row, so every line of a group shows
                ' ">" in each column that differed anywhere in the group. Replace turns the
                ' dd-mm-yyyy text from CONVERT style 105 into dd/mm/yyyy.
                ImprimeLinha(If(PrimeiraVez = False, formataCPF(ArrayDados(i).cpf), ""), LimitaTexto(ArrayDados(i).emp, 3, "0", False),
                        LimitaTexto(ArrayDados(i).nome, 50, " ", True),
                        Replace(ArrayDados(i).dtnasc, "-", "/"),
                        LimitaTexto(ArrayDados(i).mae, 50, " ", True),
                        False, inDifNome, inDifDtNascimento, inDifNmMae)

                PrimeiraVez = True
            Next

        Else

            ' Available mode prints only consistent groups, as one line per CPF taken from the
            ' group's first row.
            If imprimeDivergente = False And (inDifNome Or inDifDtNascimento Or inDifNmMae) = False Then
                ImprimeLinha(formataCPF(ArrayDados(0).cpf), LimitaTexto(ArrayDados(0).emp, 3, "0", False),
                        LimitaTexto(ArrayDados(0).nome, 50, " ", True),
                        Replace(ArrayDados(0).dtnasc, "-", "/"),
                        LimitaTexto(ArrayDados(0).mae, 50, " ", True))

            End If

        End If


        ' Empties the buffer so the next group starts fresh.
        ReDim ArrayDados(0)

    End Sub

    ''' <summary>
    ''' Removes accents, keeps only characters matching the Like pattern [A-z], and trims the
    ''' result; ValidarFuncionario uses an empty result to spot a mother name without letters.
    ''' </summary>
    Private Function retornaLetras(ByVal Value As String) As String

        Dim count As Integer
        Dim str As String = ""

        Value = glbGenericas.RetiraAcentuacao(Value)

        For count = 1 To VB6Methods.Len6(Value)
            If Mid(Value, count, 1) Like "[A-z]" Then
                str = str + Mid(Value, count, 1)
            End If
        Next
        retornaLetras = Trim(str)

    End Function
    ''' <summary>
    ''' Prints a CPF zero row straight from the recordset with the "&gt;" marker in column 1; the
    ''' CPF is right-aligned in 14 characters instead of masked.
    ''' </summary>
    Private Sub ImprimeLinhaCpfZero(ByVal snpLoc As DAORecordset)
        ImprimeLinha(LimitaTexto(snpLoc.Fields("nrCpf").Value, 14, " ", False),
                     LimitaTexto(snpLoc.Fields("cdEmpresa").Value, 3, "0", False),
                     LimitaTexto(snpLoc.Fields("nmPessoa").Value, 50, " ", True),
                     Replace(snpLoc.Fields("dtNascimento").Value, "-", "/"),
                     LimitaTexto(snpLoc.Fields("nmMae").Value, 50, " ", True), True)

    End Sub

    ''' <summary>
    ''' Places each field at a fixed start column of locLinha, then prints it: CPF at 2 (14 wide),
    ''' company at 17 (3), name at 21 (50), birth date at 72 (11) and mother at 83 (50).
    ''' One-character "&gt;" markers go at 1, 20, 71 and 82 when the matching flag is True.
    ''' </summary>
    Private Sub ImprimeLinha(ByVal cpf As String, ByVal Empresa As String, ByVal nmPessoa As String, ByVal dtNascimento As String, ByVal nmMae As String, Optional ByVal cpfF As Boolean = False, Optional ByVal nmPF As Boolean = False, Optional ByVal dtNF As Boolean = False, Optional ByVal nmMF As Boolean = False)

        supMontaLinha(locLinha, If(cpfF = True, ">", ""), 1, "E", 1)
        supMontaLinha(locLinha, cpf, 14, "E", 2)
        supMontaLinha(locLinha, Empresa, 3, "E", 17)
        supMontaLinha(locLinha, If(nmPF = True, ">", ""), 1, "E", 20)
        supMontaLinha(locLinha, nmPessoa, 50, "E", 21)
        supMontaLinha(locLinha, If(dtNF = True, ">", ""), 1, "E", 71)
        supMontaLinha(locLinha, dtNascimento, 11, "E", 72)
        supMontaLinha(locLinha, If(nmMF = True, ">", ""), 1, "E", 82)
        supMontaLinha(locLinha, nmMae, 50, "E", 83)

        supImprimeLinha(locLinha, "")
    End Sub


    ''' <summary>
    ''' One row of a CPF group as read by ValidarFuncionario; emp is stored as a number and padded
    ''' back to three digits when printed.
    ''' </summary>
    Friend Structure typDados
        Public cpf As String
        Public nome As String
        Public mae As String
        Public emp As Short
        Public dtnasc As String
    End Structure
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents optListaDivergente As SUControls.ISUOptionButton
    Public WithEvents optListaLogon As SUControls.ISUOptionButton
End Class
