' Prints one declaration page per selected employee. Each page holds the employee's identity, home
' address and travel card number, blank boxes for the transport used and the daily travel costs,
' the declaration text, a place-and-date line and a signature line. Form_Load reads the company
' city and the default text from ParametroValeTransporte. cmdSeleciona fills
' dadosSelecaoFuncionario and the reference date. sbbButtonBar_Imprime builds the employee query
' and walks its rows, calling LeituraPosicao or LeituraEndereco for each one; those fill the
' shared Loc address fields that the print loop then reads.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class clrDeclaracaoValeTransp
    Inherits SULibrary.SUControlador

    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Selection criteria shared by Form_Load (sets dtAte), cmdSeleciona_Click (fills it through
    ''' the selection form) and sbbButtonBar_Imprime (builds the query from it).
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Company recordset opened in Form_Load and closed in that method's Finally block.
    ''' </summary>
    Dim snpEmpresa As DAORecordset
    Dim locVersaoProg As Short
    ''' <summary>
    ''' Company city, read once in Form_Load and printed on the place-and-date line; LeituraPosicao
    ''' also reuses it as the employee's city.
    ''' </summary>
    Dim LocNmCidade As String
    ''' <summary>
    ''' These four address fields are cleared and refilled for each employee by LeituraEndereco or
    ''' LeituraPosicao; if the lookup finds no row they print empty.
    ''' </summary>
    Dim LocNmCidadeEndereco As String
    Dim LocNmBairro As String
    Dim LocDsEndereco As String
    Dim LocCdCep As String
    ''' <summary>
    ''' The print loop copies these location keys from the current employee row before calling the
    ''' address procedures, which read them instead of taking parameters.
    ''' </summary>
    Dim locCdPais As Short
    Dim locCdUF As Short
    Dim locCdMunicipio As Double
    Dim LocCdLogradouro As Short
    Dim LocNrsegmento As Short
    Dim LoccdMatricula As String
    Dim locSequencia As String
    Dim locLen As Short
    Dim Loccdpessoa As Double
    Dim LocMascara As String
    ''' <summary>
    ''' Reference date kept as text; it starts as glbDtRef and becomes the first day of the selected
    ''' month after a selection. Printing requires it to pass IsDate6 and shows it as mm/yyyy in the
    ''' header.
    ''' </summary>
    Dim locDtRef As String
    ''' <summary>
    ''' Declaration body (dsTexto of the chosen Texto row), printed in 80-column slices on every
    ''' page.
    ''' </summary>
    Dim locdstexto As String
    ''' <summary>
    ''' Loop counters for slicing the declaration text; locContador2 counts the printed text lines.
    ''' </summary>
    Dim locContador As Short
    Dim locContador2 As Integer

    #Region " Dim's dos UserControls "

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdTexto As SUControls.ISUMask
    Public WithEvents lblTexto As SUControls.ISULabel

    #End Region

''' <summary>
''' Only the "Seleciona" toolbar event is handled; any other event name falls through without
''' action.
''' </summary>
Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

    Try

        Select Case parEvento

            Case "Seleciona": cmdSeleciona_Click()

        End Select

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Opens the lookup over the Texto table; a chosen code fills the field and its name, otherwise
''' focus returns to the field.
''' </summary>
Public Sub mskCdTexto_ButtonClick()

    Try

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbTituloConsulta = "Texto de Declaração"
        Call ConsultaTabela("Texto", "")
        If glbItemSelect <> "" Then
            mskCdTexto.Text = glbItemSelect
            lblTexto.Caption = BuscaDescricao("Texto", mskCdTexto.Text, "CdTexto", "nmTexto", "")
        Else
            Call supVoltaCampo(mskCdTexto)
        End If

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    Finally
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Try

End Sub

''' <summary>
''' Prints the whole batch: validates input, resolves the source table, queries the employees, then
''' emits a fixed 80-column page per employee, separated by form feeds.
''' </summary>
Public Sub sbbButtonBar_Imprime()

    Dim ssql As String
    Dim snpFuncionario As DAORecordset = Nothing
    Dim BlnMascara As Short
    Dim strLinha As String
    Dim tabFUNCIONARIO As Object = Nothing

    Try

        If Not IsDate6(locDtRef) Then
            Call supSMsgBox("Data inválida ", vbExclamation)
            Exit Sub
        End If

        ' With a blank text the page would have an empty declaration area, so a warning line is
        ' printed in its place.
        If Trim(locdstexto) = "" Then
            locdstexto = " ATENÇÃO falta texto de Declaração Vale Transporte."
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' An organogram code of 0 means none was chosen, so the main one is used; the query
        ' filters Lotacao by this code.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        tabFUNCIONARIO = "Funcionario"
        ' A temporary work table is needed when the selected month is earlier than the global
        ' reference month, or when the cession or function filters are on. Its name comes from the
        ' timer, e.g. 43210 seconds gives "Work043210". The query is later rewritten to read it.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            tabFUNCIONARIO = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(tabFUNCIONARIO, dadosSelecaoFuncionario, False, False, False)
        End If

        ssql = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Pessoa.CdPais, Pessoa.CdUF, Pessoa.CdMunicipio, Pessoa.CdLogradouro, Pessoa.NrSegmento, Pessoa.DsComplLogradouro, "
        ssql = ssql & "Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdLocal,"
        ssql = ssql & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.nrCartaoValeTransp "
        ssql = ssql & " FROM Funcionario, Pessoa, Lotacao"
        ssql = ssql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        ssql = ssql & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        ' Unless dismissed-in-month employees are wanted, only employees with no termination, or
        ' one after the last day of the selected month, are kept. When dtAte is the first of a
        ' month, adding one month and subtracting one day gives the last day of that month. The
        ' mm/dd/yyyy format inside # delimiters is the date literal form the SQL expects.
        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            ssql = ssql & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(VB6Support.DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        ssql = ssql & " AND   Funcionario.TpFolha = 'F'"
        ssql = ssql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' funSQLSelecao appends the remaining WHERE criteria taken from the selection.
        ssql = ssql & funSQLSelecao(tabFUNCIONARIO, dadosSelecaoFuncionario)

        ssql = ssql & " ORDER BY "

        ' "A" sorts alphabetically by name; any other value sorts by registration number and
        ' contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            ssql = ssql & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
        Else
            ssql = ssql & " Funcionario.cdMatricula, Funcionario.sqContrato "
        End If

        ' Redirects the finished query to the work table created above.
        If tabFUNCIONARIO <> "Funcionario" Then
            ssql = subTabWorkFuncionarioSubstituicao(tabFUNCIONARIO, ssql)
        End If

        If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPesquisa, glbPlataforma, snpFuncionario) Then Exit Sub

        ' An empty result shows a message and prints nothing, but the work table is still deleted
        ' further down.
        If snpFuncionario.EOF Then
            Call supSMsgBox("Não existe registros para esta opção", vbExclamation)
        Else

            ' First-page flag: only pages after the first get a form feed in front, so no blank
            ' sheet leads the report.
            BlnMascara = True

            If supInicializaRelatorio(44, "<@" & glbNomeEmpresa & "@><@Data Ref. " & Format6(locDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Do While Not snpFuncionario.EOF
                    If glbRelatorioCancelado Then Exit Do
                    'Somente na primeira impressão
                    If BlnMascara Then
                        BlnMascara = 0
                    Else
                        ' Chr 12 is the form feed that starts each employee on a new page.
                        strLinha = Chr6(CShort(12))
                        Call supImprimeLinha(strLinha, "")
                    End If

                    locCdPais = snpFuncionario("cdPais").Value
                    locCdUF = snpFuncionario("cdUF").Value
                    locCdMunicipio = snpFuncionario("cdMunicipio").Value

                    ' A positive street code means the address is stored as a street segment
                    ' (PosicaoLogradouro); otherwise the free-form EnderecoPessoa row keyed by
                    ' cdPessoa is used.
                    If snpFuncionario("cdLogradouro").Value > 0 Then
                        LocCdLogradouro = snpFuncionario("cdLogradouro").Value
                        LocNrsegmento = snpFuncionario("nrSegmento").Value
                        Call LeituraPosicao()
                    Else
                        Loccdpessoa = snpFuncionario("cdPessoa").Value
                        Call LeituraEndereco()
                    End If

                    ' The name is padded to 30 columns so the registration field lines up; e.g. a
                    ' 12-character name gets 18 spaces. The mask turns "1234567" into "123456-7".
                    strLinha = "Empregado..............: " & _
                    snpFuncionario("nmFuncionario").Value & _
                    Space(30 - Len6(snpFuncionario("nmFuncionario").Value)) & _
                    "   Matr/Contr: " & _
                    Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & _
                    snpFuncionario("sqContrato").Value

                    Call supImprimeLinha(strLinha, "")


                    ' Padding is based on the first 10 characters of the card number, with the
                    ' series padded to 5 columns.
                    strLinha = "Carteira Profissional..: " & _
                    snpFuncionario("NrCarteiraProf").Value & _
                    Space(10 - Len6(Mid(snpFuncionario("NrCarteiraProf").Value, 1, 10))) & _
                    "  Série: " & _
                    snpFuncionario("nrseriecarteiraprof").Value & _
                    Space(5 - Len6(snpFuncionario("nrseriecarteiraprof").Value)) & _
                    String6(9, " ")

                    Call supImprimeLinha(strLinha, "")


                    strLinha = "Residência.............: " & LocDsEndereco & Space(30 - Len6(Mid(LocDsEndereco, 1, 30))) & "   " & LocNmBairro

                    Call supImprimeLinha(strLinha, "")

                    ' An 8-digit postal code such as "12345678" is printed as "12345-678"; codes
                    ' of 5 characters or fewer are printed unchanged.
                    If Len6(LocCdCep) > 5 Then
                        LocCdCep = Left(LocCdCep, 5) & "-" & Mid(LocCdCep, 6)
                    End If

                    strLinha = "Cidade.................: " & LocNmCidadeEndereco & Space(30 - Len6(LocNmCidadeEndereco)) & "         CEP: " & LocCdCep
                    Call supImprimeLinha(strLinha, "")


                    strLinha = "Nro. Cartão............: " & snpFuncionario("nrCartaoValeTransp").Value
                    Call supImprimeLinha(strLinha, "")

                    strLinha = ""

                    Call supImprimeLinha(strLinha, "")

                    ' Every box line below totals 80 characters. The public column is 48
                    ' characters between the asterisks and the private column is 29, so both
                    ' columns line up row by row.
                    strLinha = "***" & String6(15, "-") & " T r a n s p o r t e s  U t i l i z a d o s " & String6(15, "-") & "***"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "*" & String6(78, " ") & "*"

                    Call supImprimeLinha(strLinha, "")

                    strLinha = "***" & String6(18, "-") & " Público " & String6(18, "-") & "***" & String6(9, "-") & " Privado " & String6(8, "-") & "***"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "*" & String6(48, " ") & "*" & String6(29, " ") & "*"
                    Call supImprimeLinha(strLinha, "")
                    strLinha = "* Ônibus(linhas):" & String6(32, " ") & "*" & String6(29, " ") & "*"
                    Call supImprimeLinha(strLinha, "")
                    strLinha = "*" & String6(48, " ") & "*   S - Sim" & String6(19, " ") & "*"
                    Call supImprimeLinha(strLinha, "")
                    strLinha = "* Trem.........:" & String6(33, " ") & "*" & String6(16, " ") & "[ ]" & String6(10, " ") & "*"
                    Call supImprimeLinha(strLinha, "")
                    strLinha = "*" & String6(48, " ") & "*   N - Não" & String6(19, " ") & "*"
                    Call supImprimeLinha(strLinha, "")
                    strLinha = "* Outros.......:" & String6(33, " ") & "*" & String6(29, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "*" & String6(48, " ") & "*" & String6(29, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "***" & String6(45, "-") & "***" & String6(26, "-") & "***"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")

                    ' The cost box is left blank so the employee can fill it in by hand.
                    strLinha = "***" & String6(18, "-") & " Valores gastos para locomoção diária " & String6(18, "-") & "***"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "*" & String6(78, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "* Residência/Trabalho.:" & String6(56, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "*" & String6(78, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "* Trabalho/Residência.:" & String6(56, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "*" & String6(78, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "* Total...............:" & String6(56, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "*" & String6(78, " ") & "*"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = "***" & String6(74, "-") & "***"
                    Call supImprimeLinha(strLinha, "")

                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")

                    ' The text is cut into 80-character slices, each padded to 80. E.g. a
                    ' 200-character text starts slices at 1, 81 and 161, giving three lines with
                    ' locContador2 = 3.
                    locContador2 = 0
                    For locContador = 1 To Len6(Trim(locdstexto)) Step 80
                        locContador2 = locContador2 + 1
                        strLinha = Mid(locdstexto, locContador, 80) & String6(80 - Len6(Mid(locdstexto, locContador, 80)), " ")
                        Call supImprimeLinha(strLinha, "")
                    Next locContador

                    ' When fewer than 7 text lines were printed, a fixed block of 7 blank lines
                    ' follows, not just the missing count.
                    If locContador2 < 7 Then
                        For locContador2 = 1 To 7
                            strLinha = ""
                            Call supImprimeLinha(strLinha, "")
                        Next locContador2
                    End If

                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")

                    ' Day and month are left blank for handwriting after the company city.
                    strLinha = "      " & LocNmCidade & ",   de            de     ."
                    Call supImprimeLinha(strLinha, "")

                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")
                    strLinha = ""
                    Call supImprimeLinha(strLinha, "")

                    ' 32 underscores form the signature line, with the employee's name printed
                    ' below it.
                    strLinha = String6(32, "_")
                    Call supImprimeLinha(strLinha, "")

                    strLinha = " " & snpFuncionario("nmFuncionario").Value
                    Call supImprimeLinha(strLinha, "")

                    snpFuncionario.MoveNext()
                Loop

                Call supFinalizaRelatorio(Nothing)

            End If

        End If

        ' Drops the temporary work table once printing ends; this also runs when no rows were
        ' found.
        If tabFUNCIONARIO <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(tabFUNCIONARIO)
        End If

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    Finally
        ' The employee recordset is closed even when an error interrupted printing.
        If Not snpFuncionario Is Nothing Then snpFuncionario.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Try

End Sub
''' <summary>
''' Unlocks the text code field, which mskCdTexto_Leave locks after a valid entry, and puts focus
''' back on it.
''' </summary>
Public Sub sbbButtonBar_Limpa()

    Try

        mskCdTexto.Enabled = True
        lblTexto.Enabled = True
        Call supVoltaCampo(mskCdTexto)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Configures which options the selection form shows: dismissed-employee and date-range choices and
''' the other screens are hidden, while cession and function are shown. The selected month then
''' becomes the reference date as day 01, e.g. month 03 gives "01/03/yyyy".
''' </summary>
Private Sub cmdSeleciona_Click()

    Try

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

        Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        locDtRef = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

Public Sub Form_Load()

    Try

        Call ajustaPropriedadesPadrao(Form)
        locVersaoProg = 1

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Joins Empresa with Filial to get the municipality keys needed for the company city name.
        If Not supCreateRecordset("SELECT Empresa.*, CdMunicipio, cdPais, cdUF" & " FROM Empresa, Filial" & " WHERE Empresa.CdFilial = Filial.CdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPesquisa, glbPlataforma, snpEmpresa) Then Exit Sub

        If Not snpEmpresa.EOF Then
            LocNmCidade = LeituraMunicipio(snpEmpresa("cdPais").Value, snpEmpresa("cdUF").Value, snpEmpresa("cdMunicipio").Value)
        Else
            LocNmCidade = ""
        End If
        ' The parameter row is loaded into the global glbSnapShot and provides the default
        ' declaration text code.
        If Not supCreateRecordset("ParametroValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPesquisa, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            mskCdTexto.Text = glbSnapShot("cdTexto").Value
            ' The name is looked up only for a positive code, but the body text is requested in
            ' every case.
            If Val(mskCdTexto.Text) > 0 Then
                lblTexto.Caption = BuscaDescricao("Texto", mskCdTexto.Text, "CdTexto", "nmTexto", "")
            End If
            locdstexto = BuscaDescricao("Texto", mskCdTexto.Text, "cdtexto", "dsTexto", "")
        Else
            glbSnapShot.Close()
        End If

        ' The selection end date and the reference date both start at the global reference date
        ' until a selection is made.
        dadosSelecaoFuncionario.dtAte = glbDtRef
        locDtRef = glbDtRef

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    Finally
        If Not snpEmpresa Is Nothing Then snpEmpresa.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Try

End Sub
''' <summary>
''' Fills the address from the employee's EnderecoPessoa row, using the location keys copied from
''' the employee row to resolve the district and city names.
''' </summary>
Private Sub LeituraEndereco()
    Dim snpEndereco As DAORecordset = Nothing

    Try

        LocDsEndereco = ""
        LocNmCidadeEndereco = ""
        LocNmBairro = ""
        LocCdCep = ""

        If Not supCreateRecordset("SELECT * FROM EnderecoPessoa where CdPessoa = " & Loccdpessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPesquisa, glbPlataforma, snpEndereco) Then Exit Sub

        If Not snpEndereco.EOF Then
            LocNmBairro = ProcuraBairro(locCdPais, locCdUF, locCdMunicipio, snpEndereco("cdBairro").Value)
            LocCdCep = snpEndereco("cdCep").Value
            LocDsEndereco = snpEndereco("DsEndereco").Value
            LocNmCidadeEndereco = LeituraMunicipio(locCdPais, locCdUF, locCdMunicipio)
        End If

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    Finally
        If Not snpEndereco Is Nothing Then snpEndereco.Close()
    End Try

End Sub
''' <summary>
''' Builds the address from the street segment: street type plus street name, with district and
''' postal code from PosicaoLogradouro. The city comes from the company city instead of the
''' employee's municipality.
''' </summary>
Private Sub LeituraPosicao()
    Dim snpBairro As DAORecordset = Nothing

    Try

        LocDsEndereco = ""
        LocNmBairro = ""
        LocNmCidadeEndereco = ""
        LocCdCep = ""

        If Not supCreateRecordset("SELECT * FROM PosicaoLogradouro where cdPais = " & locCdPais & " and cdUF = " & locCdUF & " and cdMunicipio = " & locCdMunicipio & " and cdLogradouro = " & LocCdLogradouro & " and nrSegmento = " & LocNrsegmento, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPesquisa, glbPlataforma, snpBairro) Then Exit Sub
        If Not snpBairro.EOF Then
            LocNmBairro = ProcuraBairro(locCdPais, locCdUF, locCdMunicipio, snpBairro("cdBairro").Value)
            LocCdCep = snpBairro("cdCep").Value
            LocDsEndereco = ProcuraTpLogradouro(snpBairro("cdTipoLogradouro").Value)
            LocDsEndereco = LocDsEndereco & " " & ProcuraLogradouro(locCdPais, locCdUF, locCdMunicipio, LocCdLogradouro)
            LocNmCidadeEndereco = LocNmCidade
        End If

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    Finally
        If Not snpBairro Is Nothing Then snpBairro.Close()
    End Try

End Sub

''' <summary>
''' A valid, known code loads the declaration body and locks the field until Limpa unlocks it. An
''' empty code clears the body, and an unknown code shows a message and returns focus.
''' </summary>
Public Sub mskCdTexto_Leave()

    Try

        If Not supValidaCampo(mskCdTexto) Then Exit Sub

        lblTexto.Caption = ""

        If mskCdTexto.Text = "" Then
            locdstexto = ""
            Exit Sub
        End If

        ' ProcuraTexto returns an empty name for a code with no Texto row, which is how an unknown
        ' code is detected.
        lblTexto.Caption = ProcuraTexto(mskCdTexto.Text)

        If lblTexto.Caption = "" Then
            Call supSMsgBox("Texto não cadastrado.", vbExclamation)
            Call supVoltaCampo(mskCdTexto)
            Exit Sub
        End If

        locdstexto = BuscaDescricao("Texto", mskCdTexto.Text, "cdtexto", "dsTexto", "")

        mskCdTexto.Enabled = False
        lblTexto.Enabled = False

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

End Class
