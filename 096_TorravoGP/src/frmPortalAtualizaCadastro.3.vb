' Turns the person record currently loaded in glfPessoaDadosPessoa into one UPDATE statement for
' the PESSOA table, and adds two lookups built on recordsets from glbDataBaseODBC and
' glbPlataforma. The UPDATE builder reads every value from the current row of
' glfPessoaDadosPessoa, so that row must be positioned before the call. It also derives several
' values from that row: an abbreviated name, an area-code and phone split, and a key written to
' cdClone. The log lookup returns the date and time of the latest LOGCADASTRO entry for a person.
' The municipality lookup resolves a typed name through shared globals: glbParametro,
' glbParametro1 and glbItemSelect around zzzConsultaTabela, or zzzValidaDescricao when the match
' is unique.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports Stimulsoft.Report
Imports Stimulsoft.Report.Export

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

#Region " IDL02.0.1278 "

    'Rotina de Montagem do UPDATE para a tabela PESSOA
    Private Function MontaSQL_UPDATE(ByVal parcdPessoa As String) As String

        ' The function name is the accumulator for the statement. Every column after the first is
        ' appended with a leading comma, so a new column must follow that pattern or the SET list
        ' breaks.
        MontaSQL_UPDATE = ""
        ' A holder sized 30 that receives the key from MontaChavePessoa before it is written to
        ' cdClone.
        Dim vllChaveTab01 As New VB6FixedString(30)
        Dim nmAbreviado As String = ""
        Dim NrDDD As String = ""
        Dim NrFone As String = ""

        ' Turns off any active error handler, so a failing field read or table lookup raises to
        ' the caller and no partial statement is returned.
        On Error GoTo 0

        MontaSQL_UPDATE = "UPDATE PESSOA SET "
        ' Each text value goes through supDuplicaAspas and is then wrapped in double quotes. This
        ' keeps the value inside one string literal of the statement.
        MontaSQL_UPDATE = MontaSQL_UPDATE & " nmPessoa = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nmPessoa").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nmMae = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nmMae").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nmPai = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nmPai").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",dsApelido = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("dsApelido").AsString) & """"
        ' Numeric codes are written unquoted through CStr of AsInteger, so the column always gets
        ' a number in the statement.
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdPaisCartReservista = " & CStr(glfPessoaDadosPessoa.FieldByName("cdPaisCartReservista").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdUFCartReservista = " & CStr(glfPessoaDadosPessoa.FieldByName("cdUFCartReservista").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdCidadeCartReservista  = " & CStr(glfPessoaDadosPessoa.FieldByName("cdCidadeCartReservista").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CategoriaReservista = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("CategoriaReservista").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrCarteiraReservista = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrCarteiraReservista").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nrSerieCartReservista = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nrSerieCartReservista").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdPaisCartEleitor = " & CStr(glfPessoaDadosPessoa.FieldByName("cdPaisCartEleitor").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdUFCartEleitor = " & CStr(glfPessoaDadosPessoa.FieldByName("cdUFCartEleitor").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdCidadeEleitoral = " & CStr(glfPessoaDadosPessoa.FieldByName("cdCidadeEleitoral").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",dsCategoriaHabilitacao = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("dsCategoriaHabilitacao").AsString) & """"

        ' Date pattern used throughout: when IsDate6 accepts the text, the value is written as a
        ' #mm/dd/yyyy# literal with the month first; otherwise the column is set to NULL. For
        ' example, 5 March 2021 becomes #03/05/2021#, while a blank or unparseable date clears the
        ' column.
        If IsDate6(glfPessoaDadosPessoa.FieldByName("dtEmissaoCartHabilitacao").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtEmissaoCartHabilitacao = #" & Format6(glfPessoaDadosPessoa.FieldByName("dtEmissaoCartHabilitacao").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtEmissaoCartHabilitacao = NULL"
        End If
        If IsDate6(glfPessoaDadosPessoa.FieldByName("dtEmissaoCartReservista").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtEmissaoCartReservista = #" & Format6(glfPessoaDadosPessoa.FieldByName("dtEmissaoCartReservista").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtEmissaoCartReservista = NULL"
        End If
        If IsDate6(glfPessoaDadosPessoa.FieldByName("dtEmissaoEleitoral").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtEmissaoEleitoral = #" & Format6(glfPessoaDadosPessoa.FieldByName("dtEmissaoEleitoral").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtEmissaoEleitoral = NULL"
        End If
        If IsDate6(glfPessoaDadosPessoa.FieldByName("dtRegistro").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtRegistro = #" & Format6(glfPessoaDadosPessoa.FieldByName("dtRegistro").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtRegistro = NULL"
        End If

        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nmCartorio = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nmCartorio").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nrCelular = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nrCelular").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nrLivro = " & CStr(glfPessoaDadosPessoa.FieldByName("nrLivro").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nrRegistro = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nrRegistro").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrSerieCarteiraProf = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrSerieCarteiraProf").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrIdentidade = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrIdentidade").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdPais = " & CStr(glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdUF = " & CStr(glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CdMunicipio = " & CStr(glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger)
        ' The dataset field is named CD_LOGRADOURO but the table column is CdLogradouro. Keep both
        ' names if either side changes.
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CdLogradouro = " & CStr(glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrSegmento = " & CStr(glfPessoaDadosPessoa.FieldByName("NrSegmento").AsInteger)
        ' The same name mapping applies here: dataset field NR_ENDERECO feeds column NrEndereco.
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrEndereco = " & CStr(glfPessoaDadosPessoa.FieldByName("NR_ENDERECO").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",DsComplLogradouro = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("DsComplLogradouro").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdPaisCarteira = " & CStr(glfPessoaDadosPessoa.FieldByName("cdPaisCarteira").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",SgEstadoCarteira = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("SgEstadoCarteira").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrCarteiraProf = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrCarteiraProf").AsString) & """"

        If IsDate6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoCartProf").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedicaoCartProf = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoCartProf").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedicaoCartProf = NULL"
        End If

        ' NrPis is read AsCurrency and written unquoted as a number, not as text.
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrPis = " & CStr(glfPessoaDadosPessoa.FieldByName("NrPis").AsCurrency)

        If IsDate6(glfPessoaDadosPessoa.FieldByName("DtCadastroPisPasep").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtCadastroPisPasep = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtCadastroPisPasep").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtCadastroPisPasep = NULL"
        End If

        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CdEstadoCivil = " & CStr(glfPessoaDadosPessoa.FieldByName("CdEstadoCivil").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrTituloEleitoral = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrTituloEleitoral").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrZonaEleitoral = " & CStr(glfPessoaDadosPessoa.FieldByName("NrZonaEleitoral").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrSecaoEleitoral = " & CStr(glfPessoaDadosPessoa.FieldByName("NrSecaoEleitoral").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdPaisNascimento = " & CStr(glfPessoaDadosPessoa.FieldByName("cdPaisNascimento").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",SgEstadoNascimento = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("SgEstadoNascimento").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CdCidadeNascimento = " & CStr(glfPessoaDadosPessoa.FieldByName("CdCidadeNascimento").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NmOrgaoIdentidade = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NmOrgaoIdentidade").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdPaisIdentidade = " & CStr(glfPessoaDadosPessoa.FieldByName("cdPaisIdentidade").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",SgEstadoIdentidade = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("SgEstadoIdentidade").AsString) & """"

        If IsDate6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoIdentidade").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedicaoIdentidade = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoIdentidade").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedicaoIdentidade = NULL"
        End If

        ' As with NrPis, the licence number is written as an unquoted numeric value read
        ' AsCurrency.
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrCarteiraHabilitacao = " & CStr(glfPessoaDadosPessoa.FieldByName("NrCarteiraHabilitacao").AsCurrency)

        If IsDate6(glfPessoaDadosPessoa.FieldByName("DtValidadeHabilitacao").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeHabilitacao = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtValidadeHabilitacao").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeHabilitacao = NULL"
        End If

        MontaSQL_UPDATE = MontaSQL_UPDATE & ",TipoSanguineo = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("TipoSanguineo").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",FatorRh = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("FatorRh").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",EMail = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("EMail").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",EmailPessoal = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("EmailPessoal").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nrTelefoneRecado = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nrTelefoneRecado").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nrFolha = " & CStr(glfPessoaDadosPessoa.FieldByName("nrFolha").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdRegimeCasamento = " & CStr(glfPessoaDadosPessoa.FieldByName("cdRegimeCasamento").AsInteger)

        ' Only the exact text "Nascimento" stores -1. Any other value, including an empty one,
        ' stores 0.
        If glfPessoaDadosPessoa.FieldByName("inCertidao").AsString = "Nascimento" Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",inCertidao = -1"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",inCertidao = 0"
        End If

        ' The full name is passed to AbreviaNomes with a limit of 30, and the result fills
        ' Nmfuncionario. That column therefore follows nmPessoa on every save.
        nmAbreviado = AbreviaNomes(glfPessoaDadosPessoa.FieldByName("nmPessoa").AsString, 30)

        MontaSQL_UPDATE = MontaSQL_UPDATE & ",Nmfuncionario = """ & supDuplicaAspas(nmAbreviado) & """"

        ' The first two characters become NrDDD and the rest become NrFone. For example,
        ' "11987654321" gives "11" and "987654321", "11" gives "11" and "", and "1" gives "1" and
        ' "". When NrFone is empty, neither column is added, so the stored values stay unchanged.
        If Not glfPessoaDadosPessoa.FieldByName("NrFone").AsString = "" Then
            If Len6(glfPessoaDadosPessoa.FieldByName("NrFone").AsString) > 2 Then
                NrDDD = Mid(glfPessoaDadosPessoa.FieldByName("NrFone").AsString, 1, 2)
                NrFone = Mid(glfPessoaDadosPessoa.FieldByName("NrFone").AsString, 3)
            Else
                NrDDD = Mid(glfPessoaDadosPessoa.FieldByName("NrFone").AsString, 1, 2)
                NrFone = ""
            End If
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrDDD = """ & supDuplicaAspas(NrDDD) & """"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrFone = """ & supDuplicaAspas(NrFone) & """"
        Else
            ' These assignments only reset the locals; nothing is appended to the statement in
            ' this branch.
            NrDDD = ""
            NrFone = ""
        End If

        ' The key is rebuilt on every save from the birth date (converted with CStr), plus the
        ' trimmed name and mother's name after Converte_Texto. Changing any of these three fields
        ' changes cdClone.
        vllChaveTab01.Value = MontaChavePessoa(CStr(glfPessoaDadosPessoa.FieldByName("DtNascimento").AsDate),
                                                Converte_Texto(Trim(glfPessoaDadosPessoa.FieldByName("nmPessoa").AsString)),
                                                Converte_Texto(Trim(glfPessoaDadosPessoa.FieldByName("nmMae").AsString)))

        ' The value read back from the holder is what gets stored, after supDuplicaAspas and
        ' quoting like any other text column.
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdClone = """ & supDuplicaAspas(vllChaveTab01.Value) & """"

        MontaSQL_UPDATE = MontaSQL_UPDATE & ",TpSexo = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("TpSexo").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CdNacionalidade = " & CStr(glfPessoaDadosPessoa.FieldByName("CdNacionalidade").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CdRacaCor = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("CdRacaCor").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",CdDeficiente = " & CStr(glfPessoaDadosPessoa.FieldByName("CdDeficiente").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdTipoDeficiencia = " & CStr(glfPessoaDadosPessoa.FieldByName("cdTipoDeficiencia").AsInteger)
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",dsObservacaoDeficiencia = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("dsObservacaoDeficiencia").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",cdUFCNH = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("cdUFCNH").AsString) & """"
        ' The OC dates follow the same rule as the other dates: a valid date becomes a
        ' #mm/dd/yyyy# literal, and anything else becomes NULL.
        If IsDate6(glfPessoaDadosPessoa.FieldByName("dtExpedicaoOC").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtExpedicaoOC = #" & Format6(glfPessoaDadosPessoa.FieldByName("dtExpedicaoOC").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtExpedicaoOC = NULL"
        End If
        If IsDate6(glfPessoaDadosPessoa.FieldByName("dtValidadeOC").AsString) Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtValidadeOC = #" & Format6(glfPessoaDadosPessoa.FieldByName("dtValidadeOC").AsDate, "mm/dd/yyyy") & "#"
        Else
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",dtValidadeOC = NULL"
        End If
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",nrRegistroOC = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nrRegistroOC").AsString) & """"
        MontaSQL_UPDATE = MontaSQL_UPDATE & ",dsOrgaoEmissorOC = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("dsOrgaoEmissorOC").AsString) & """"

        'Essa busca considera que nunca mudam estas informações de booleanas.
        'Caso isso venha a ocorrer será necessário rever
        glbRetorno = BuscaInformacaoTabela("GPG",
                                           "Nacionalidade",
                                           "cdNacionalidade = '" & glfPessoaDadosPessoa.FieldByName("cdNacionalidade").Value & "' ",
                                           "inNacionalidadeBrasileira")

        ' glbRetorno holds inNacionalidadeBrasileira for the person's nationality. When it is "S",
        ' all foreigner document columns are cleared: NULL for most, a single space for
        ' NmOrgaoEmissorRNE and 0 for the visa type. Any other result, including an empty one,
        ' copies these columns from the record.
        If glbRetorno = "S" Then
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtAnoChegada = NULL"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrIdentidadeEstrangeiro = NULL"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeIdentEstrang = NULL"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NmOrgaoEmissorRNE = ' '"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedicaoRNE = NULL"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",TpVistoEstrangeiro = 0"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrCartProfEstrangeiro = NULL"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrSerieCartProfEstrang = NULL"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedCartProfEstrang = NULL"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeCartProfEstrang = NULL"
        Else
            ' For the foreigner branch, each date column uses the IsDate6 test, with NULL as the
            ' fallback.
            If IsDate6(glfPessoaDadosPessoa.FieldByName("DtAnoChegada").AsString) Then
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtAnoChegada = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtAnoChegada").AsDate, "mm/dd/yyyy") & "#"
            Else
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtAnoChegada = NULL"
            End If

            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrIdentidadeEstrangeiro = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrIdentidadeEstrangeiro").AsString) & """"

            If IsDate6(glfPessoaDadosPessoa.FieldByName("DtValidadeIdentEstrang").AsString) Then
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeIdentEstrang = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtValidadeIdentEstrang").AsDate, "mm/dd/yyyy") & "#"
            Else
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeIdentEstrang = NULL"
            End If

            MontaSQL_UPDATE = MontaSQL_UPDATE & ", NmOrgaoEmissorRNE =""" & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NmOrgaoEmissorRNE").AsString) & """"
            ' This test is applied to the field's Value rather than its AsString text, unlike the
            ' other date checks.
            If IsDate6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoRNE").Value) Then
                MontaSQL_UPDATE = MontaSQL_UPDATE & ", DtExpedicaoRNE = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtExpedicaoRNE").AsDate, "mm/dd/yyyy") & "#"
            Else
                MontaSQL_UPDATE = MontaSQL_UPDATE & ", DtExpedicaoRNE = null"
            End If

            ' In this branch the visa type is written as quoted text taken from the record.
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",TpVistoEstrangeiro = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("TpVistoEstrangeiro").AsString) & """"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrCartProfEstrangeiro = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrCartProfEstrangeiro").AsString) & """"
            MontaSQL_UPDATE = MontaSQL_UPDATE & ",NrSerieCartProfEstrang = """ & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NrSerieCartProfEstrang").AsString) & """"

            If IsDate6(glfPessoaDadosPessoa.FieldByName("DtExpedCartProfEstrang").AsString) Then
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedCartProfEstrang = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtExpedCartProfEstrang").AsDate, "mm/dd/yyyy") & "#"
            Else
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtExpedCartProfEstrang = NULL"
            End If
            If IsDate6(glfPessoaDadosPessoa.FieldByName("DtValidadeCartProfEstrang").AsString) Then
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeCartProfEstrang = #" & Format6(glfPessoaDadosPessoa.FieldByName("DtValidadeCartProfEstrang").AsDate, "mm/dd/yyyy") & "#"
            Else
                MontaSQL_UPDATE = MontaSQL_UPDATE & ",DtValidadeCartProfEstrang = NULL"
            End If
        End If
        ' The row to update is chosen only by parcdPessoa, which is appended unquoted. The caller
        ' must pass the numeric person code as text, independent of any key held in the dataset.
        MontaSQL_UPDATE = MontaSQL_UPDATE & " WHERE cdPessoa = " & parcdPessoa

    End Function


    ''' <summary>
    ''' Reads LOGCADASTRO in the database named by parUser (as parUser.dbo) for entries with
    ''' cdtabela 1 and the given person key. It returns the newest entry's date and time as text, or
    ''' "" when there is no entry or the recordset cannot be opened.
    ''' </summary>
    Private Function zzzBuscaDataLogCadastro(ByVal parUser As String, ByVal parcdPessoa As Double) As String
        Dim strSQL As String = "Select top 1 dtAlteracao, hrAlteracao From " & parUser & ".dbo.LOGCADASTRO"
        Dim tmp As String = ""
        Dim rstTmp As DAORecordset = Nothing

        ' TOP 1 combined with a descending order on dtAlteracao keeps only the row with the latest
        ' change date.
        strSQL = strSQL & " Where cdtabela = 1 " _
                        & " And dsChaveTabela = " & parcdPessoa _
                        & " Order by dtAlteracao DESC"

        ' Execution continues only when supCreateRecordset reports success. Otherwise tmp stays ""
        ' and that is what the function returns.
        If supCreateRecordset(strSQL,
                               0,
                               Nothing,
                               glbDataBaseODBC,
                               TipoRecordset.Dynaset,
                               glbPlataforma,
                               rstTmp) Then
            If Not rstTmp.EOF Then
                ' The result is the date value as text, a space, and the time formatted as
                ' HH:MM:SS, for example a time of 14:05:09 gives "... 14:05:09".
                tmp = rstTmp("dtAlteracao").Value & " " & Format6(rstTmp("hrAlteracao").Value, "HH:MM:SS")
            End If
            ' The recordset is closed only in the success branch, which is the only place it was
            ' opened.
            rstTmp.Close()
        End If
        zzzBuscaDataLogCadastro = tmp

    End Function

    ''' <summary>
    ''' Resolves a municipality name typed by the user. It compares the trimmed, upper-cased name
    ''' against nmMunicipio and returns either a message text or the value produced by the selection
    ''' list or by zzzValidaDescricao. Callers tell a failure from a result only by comparing with
    ''' the message strings.
    ''' </summary>
    Private Function zzzConsultaMunicipio(ByVal parMunicipio As String) As String
        Dim strSQL As String
        Dim rstConsultaMunicipio As DAORecordset = Nothing
        Dim SG_MUNICIPIO As String = ""
        Dim vlRetMunic As String = ""

        ' This first query only finds how many municipalities share the name and, for a single
        ' match, supplies its country, state and municipality codes.
        strSQL = "SELECT * FROM Municipio M"
        strSQL = strSQL & " WHERE UPPER(nmMunicipio) = """ & supDuplicaAspas(UCase(Trim(parMunicipio))) & """"
        If supCreateRecordset(strSQL,
                               0,
                               Nothing,
                               glbDataBaseODBC,
                               TipoRecordset.Dynaset,
                               glbPlataforma,
                               rstConsultaMunicipio) Then
            ' No match returns the text "Município não cadastrado." as the result, not an empty
            ' string.
            If rstConsultaMunicipio.EOF Then
                vlRetMunic = "Município não cadastrado."
            Else
                If Not rstConsultaMunicipio.EOF Then
                    ' More than one row means the name exists in several states or countries, so
                    ' the user must pick one.
                    If rstConsultaMunicipio.RecordCount > 1 Then
                        'Se tem mais de um município com esse nome, o usuário deve escolher de qual deles trata-se
                        glbParametro = ""
                        ' Both shared parameters are blanked before the selection list opens, so
                        ' values from an earlier lookup do not affect it.
                        glbParametro1 = ""
                        ' The list query joins Pais and UnidadeFederacao so that each candidate
                        ' shows its country and state. It filters by name alone, so every
                        ' homonymous municipality appears.
                        strSQL = "SELECT M.cdMunicipio, M.nmMunicipio, M.sgMunicipio, P.sgPais, sgUF, M.cdUF, M.cdPais, P.nmPais "
                        strSQL = strSQL & " FROM Municipio M"
                        strSQL = strSQL & " INNER JOIN Pais P ON (P.cdPais = M.cdPais)"
                        strSQL = strSQL & " INNER JOIN UnidadeFederacao UF ON (UF.cdPais = P.cdPais AND UF.cdUF = M.cdUF)"
                        strSQL = strSQL & " Where M.cdPais = P.cdPais"
                        strSQL = strSQL & " and M.cdUF = UF.cdUF"
                        strSQL = strSQL & " and UPPER(M.nmMunicipio) = """ & supDuplicaAspas(UCase(Trim(parMunicipio))) & """"

                        ' zzzConsultaTabela shows the candidates, and the choice is read
                        ' afterwards from glbItemSelect. A null there means nothing was chosen,
                        ' and the result becomes "Selecione o Município".
                        zzzConsultaTabela("Municipio", "", strSQL)
                        If IsNull(glbItemSelect) Then
                            vlRetMunic = "Selecione o Município"
                        Else
                            vlRetMunic = glbItemSelect
                        End If
                    Else
                        ' With exactly one match, the query is narrowed to that row's cdPais, cdUF
                        ' and cdMunicipio, so validation works on the exact municipality found.
                        strSQL = "SELECT M.cdMunicipio, M.nmMunicipio, M.sgMunicipio, P.sgPais, sgUF, M.cdUF, M.cdPais, P.nmPais "
                        strSQL = strSQL & " FROM Municipio M"
                        strSQL = strSQL & " INNER JOIN Pais P ON (P.cdPais = M.cdPais)"
                        strSQL = strSQL & " INNER JOIN UnidadeFederacao UF ON (UF.cdPais = P.cdPais AND UF.cdUF = M.cdUF)"
                        strSQL = strSQL & " Where M.cdPais = " & rstConsultaMunicipio("cdPais").Value
                        strSQL = strSQL & " and M.cdUF = " & rstConsultaMunicipio("cdUF").Value
                        strSQL = strSQL & " and M.cdMunicipio = " & rstConsultaMunicipio("cdMunicipio").Value

                        ' zzzValidaDescricao receives the name, the table and column names, an
                        ' @-separated list of fields, and the narrowed query. Its return value
                        ' becomes the result unless it is empty.
                        SG_MUNICIPIO = zzzValidaDescricao(Trim(parMunicipio),
                                                         "Municipio",
                                                         "nmMunicipio",
                                                         "cdMunicipio@nmMunicipio@cdUF@sgUF@cdPais@nmPais",
                                                         "",
                                                         strSQL,
                                                         "",
                                                         False)
                        ' An empty return from the validation is reported with the same "not
                        ' registered" message used when no row matched.
                        If SG_MUNICIPIO = "" Then
                            vlRetMunic = "Município não cadastrado."
                        Else
                            vlRetMunic = SG_MUNICIPIO
                        End If
                    End If
                End If
                ' Closes the first recordset after either the selection or the validation path has
                ' used its values.
                rstConsultaMunicipio.Close()
            End If
        End If
        ' The function returns the message, the selected item or the validated value set in
        ' whichever branch ran, and "" only when the first recordset could not be opened.
        zzzConsultaMunicipio = vlRetMunic
    End Function

#End Region

End Class
