' Prints one legal-act notice page for each employee row entered on the screen. The user chooses a
' text code and fills a grid of registration, contract, name, year and document number, held in
' glfMatrizMatricula and shown through the grid's Fetch callback. Form_Load reads the installation
' defaults: the text code and the document type that later queries filter on. Cell validation
' checks entries against MovimentoAtoLegal and DocumentoLegal, and the lookup buttons write their
' results into the same array. sbbButtonBar_Imprime checks the rows, prepares report 204 and
' prints a page for each matching row, ending each page with a form feed.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SUControls

''' <summary>
''' Holds the form's controls as WithEvents fields, plus the row array and the selected codes as
''' fields that every handler shares; each instance keeps its own copy of this state.
''' </summary>
Public Class clrEmissaoPortaria
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Text code field; its Texto row supplies the body text printed on every page.
    ''' </summary>
    Public WithEvents mskCdTexto As SUControls.ISUMask
    Public WithEvents lblTexto As SUControls.ISULabel
    ''' <summary>
    ''' When set, the page header shows year/number; when not set, it shows number/year.
    ''' </summary>
    Public WithEvents optAnoNum As SUControls.ISUOptionButton
    ''' <summary>
    ''' When set, the closing line uses today's date; otherwise it uses the document's DtEmissao.
    ''' </summary>
    Public WithEvents optdtAtual As SUControls.ISUOptionButton
    Public WithEvents optdtEmissao As SUControls.ISUOptionButton
    Public WithEvents optLicenca As SUControls.ISUOptionButton
    Public WithEvents optNumAno As SUControls.ISUOptionButton
    ''' <summary>
    ''' When set, the grant line is worded as an extension of the leave; otherwise as a plain grant.
    ''' </summary>
    Public WithEvents optProrrogacao As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Grid whose rows mirror glfMatrizMatricula one to one: grid row n shows element n, and
    ''' columns 1 to 5 show campo1 to campo5 (registration, contract, name, year, number). Rows is
    ''' kept equal to the array's upper bound.
    ''' </summary>
    Public WithEvents trgmatricula As SUControls.ISUGrid
    ''' <summary>
    ''' Shows the installation's document type as "code-description"; it is set in Form_Load.
    ''' </summary>
    Public WithEvents lbldsTipoDoctoPortaria As SUControls.ISULabel
    'ESCOPO--------------------------------------------------------------------------------------------------------------
    Dim glfLinha                   As String = ""
    ''' <summary>
    ''' Body of the chosen text. BuscaTexto fills it when the code is picked or left, and Imprime
    ''' reloads it from DsTexto before printing.
    ''' </summary>
    Dim glfDsTexto                 As String = ""
    ''' <summary>
    ''' Registration as a number, without its hyphen. It comes from the last column 1 validation or
    ''' from a row's campo1 in column 2, and the year, number and column 5 lookups filter on it, so
    ''' these use the most recently validated registration.
    ''' </summary>
    Dim glfCdMatricula             As Integer
    ''' <summary>
    ''' Legal document type read from InstalacaoAtoLegal at load. It stays 0 when that table has no
    ''' row, and every MovimentoAtoLegal and DocumentoLegal query here filters on it.
    ''' </summary>
    Dim glfCdTipoDocumento         As Short
    ''' <summary>
    ''' Row buffer indexed from 1: element 0 is unused and elements 1 to UBound hold the grid rows.
    ''' campo1 to campo5 hold registration, contract, name, year and document number as strings.
    ''' </summary>
    Dim glfMatrizMatricula()       As typQualquer
    ''' <summary>
    ''' Default text code taken from the installation row at load; Limpa puts it back in the field.
    ''' </summary>
    Dim glfCdTexto                 As Short

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Opens the Texto lookup. A selection comes back in glbItemSelect and sets the code, its name
    ''' label and the body text; an empty result returns focus to the field.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()
        Try

            Call ConsultaTabela("Texto", "")
            If CBool(glbItemSelect <> "") Then
                mskCdTexto.Text = glbItemSelect
                '--Carrega a Descricao do Texto
                Me.lblTexto.Caption = ProcuraTexto(mskCdTexto.Text)
                ' CShort throws on a non-numeric or out-of-range code, and the Catch passes that
                ' to supTrataErro.
                glfDsTexto = BuscaTexto(CShort(mskCdTexto.Text))
            Else
                Call supVoltaCampo(mskCdTexto)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub



    ''' <summary>
    ''' Each option button runs the shared field validation only when focus leaves it; errors go to
    ''' supTrataErro, as in every handler here.
    ''' </summary>
    Public Sub optAnoNum_Leave()
        Try

            Call supValidaCampo(optAnoNum)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optdtAtual_Leave()
        Try

            Call supValidaCampo(optdtAtual)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optdtEmissao_Leave()
        Try

            Call supValidaCampo(optdtEmissao)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optLicenca_Leave()
        Try

            Call supValidaCampo(optLicenca)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This option validates on Click, while the other options validate on Leave.
    ''' </summary>
    Public Sub optNumAno_Click()
        Try

            Call supValidaCampo(optNumAno)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optProrrogacao_Leave()
        Try

            Call supValidaCampo(optProrrogacao)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds report 204. It checks that the grid has rows with years, reads the branch city, then
    ''' for each filled row looks up the matching MovimentoAtoLegal record, and only a row with a
    ''' match gets a page. The hourglass pointer is reset in the outer Finally, which also runs
    ''' after any early Exit Sub.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim sCidade      As String = ""
        Dim iCont        As Short
        Dim sSql         As String
        Dim i            As Short
        Dim rstMOV As DAORecordset
        Dim rstParam As DAORecordset
        Try
            ' An empty registration in row 1 is taken to mean no row is selected, and printing
            ' stops there.
            If glfMatrizMatricula(1).campo1 = "" Then
                Call supSMsgBox("Não existe matrícula selecionada.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(trgmatricula)
                Exit Sub
            End If

            ' Scans the rows in order and stops at the first one with an empty year (campo4),
            ' placing the grid cursor on that row's column 4.
            For iLinha As Integer = 1 To UBound6(glfMatrizMatricula, 1)
                If glfMatrizMatricula(iLinha).campo4 = "" Then
                    Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                    trgmatricula.RowIndex = iLinha
                    trgmatricula.ColumnIndex = 4
                    Call supVoltaCampo(trgmatricula)
                    Exit Sub
                End If
            Next

            ' TEXTO ----------------------------------------------------
            If Not supCampoPreenchido(mskCdTexto) Then
                Exit Sub
            End If

            ' From here on the pointer shows busy until the outer Finally restores it.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Verifca se é EDOC
            sSql = _
            "SELECT *
                FROM ParametrosRelatorio
                WHERE cdRelatorio = 204"

            ' Reads the stored parameters of report 204; if the query cannot be opened, printing
            ' ends before any page.
            If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, rstParam) Then
                Exit Sub
            End If

            With rstParam
                Try

                    If Not .EOF Then
                        If InStr(rstParam("dsTituloPrincipal").Value, "Pag") > 0 Then
                            'Atualizar os parãmetros do relatório, povoando os campso para impressão do edoc
                            sSql = _
                            $"UPDATE ParametrosRelatorio
                            SET dsTituloPrincipal = '{Mid$(rstParam("dsTituloPrincipal").Value, 1, InStr(rstParam("dsTituloPrincipal").Value, "Pag") - 1)}'
                            	,dsCabecalho1 = '{Mid$(rstParam("dsCabecalho1").Value, 1, InStr(rstParam("dsCabecalho1").Value, "Data Ref") - 1)}'
                            WHERE cdRelatorio = 204"
                            ' The UPDATE goes through supCreateRecordset with RSUpdate and the
                            ' same rstParam variable, and the Finally still closes rstParam
                            ' afterwards.
                            If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSUpdate, glbPlataforma, rstParam) Then
                                Exit Sub
                            End If
                        End If
                    End If

                Finally
                    rstParam.Close()
                End Try
            End With


            ' Opens report 204 with three <@...@> parameter slots: the first holds glbNomeEmpresa
            ' and the other two a single space. A False return ends printing before any page.
            If Not supInicializaRelatorio(204, "<@" & glbNomeEmpresa & "@><@ @><@ @>", Nothing) Then Exit Sub

            supTrataParametrosRelatorio("<SR>")

            ' Joins the company's branch to its state and municipality by country, state and
            ' municipality codes. Only the first row's municipality is used, as the city in the
            ' closing date line; with no row the city stays empty.
            sSql = _
                "SELECT 
                	nmUf
                	,nmMunicipio
                FROM Empresa, Filial, UnidadeFederacao, Municipio
                WHERE Filial.cdFilial = Empresa.cdFilial
                	AND UnidadeFederacao.cdPais = Filial.cdPais
                	AND UnidadeFederacao.cdUF = Filial.cdUF
                	AND Municipio.cdPais = UnidadeFederacao.cdPais
                	AND Municipio.cdUF = UnidadeFederacao.cdUF
                	AND Municipio.cdMunicipio = Filial.cdMunicipio"

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, rstMOV) Then
                Exit Sub
            End If

            With rstMOV
                Try

                    If Not .EOF Then
                        sCidade = rstMOV("nmMunicipio").Value
                    Else
                        sCidade = ""
                    End If

                Finally
                    rstMOV.Close()
                End Try
            End With


            ' glfLinha is a 90-space buffer. supMontaLinha places text into it at a given column
            ' and width, and supImprimeLinha outputs it.
            glfLinha = Space(90)

            ' Reloads the text body from the database, replacing what the text field's handlers
            ' stored.
            glfDsTexto = BuscaDescricao("Texto", mskCdTexto.Text, "cdTexto", "DsTexto", "")

            ' Stops at the first row with an empty registration, so rows after a blank one are not
            ' printed.
            For i = 1 To UBound6(glfMatrizMatricula, 1)
                If glfMatrizMatricula(i).campo1 = "" Then
                    Exit For
                End If


                ' Matches the movement record by registration, contract, installation document
                ' type, year and number. The number is compared with LIKE after supDuplicaAspas
                ' doubles its quotes. The result stays in snpWork until the end of this iteration.
                sSql = _
                 $"SELECT *
                    FROM MovimentoAtoLegal
                    WHERE cdMatricula = {glfMatrizMatricula(i).campo1}
                    	AND sqContrato = {glfMatrizMatricula(i).campo2}
                    	AND CdTipoDocumentoLegal = {glfCdTipoDocumento}
                    	AND NrDocumentoLegal LIKE ""{supDuplicaAspas(glfMatrizMatricula(i).campo5)}""
                    	AND DtAnoDocumentoLegal = {glfMatrizMatricula(i).campo4}"

                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                ' A page is printed only when a movement record exists; for other rows only
                ' snpWork is closed.
                If Not snpWork.EOF Then
                    glfLinha = Space(90)

                    'Imprimir cabecalho
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    ' The label goes at column 45. With optAnoNum set, the year goes at column 60
                    ' and "/number" at 64; otherwise the number goes at 60 and "/year" at 71.
                    Call supMontaLinha(glfLinha, "Portaria No.: ", 14, "E", 45)

                    If optAnoNum.Value Then
                        Call supMontaLinha(glfLinha, glfMatrizMatricula(i).campo4, 4, "D", 60)
                        Call supMontaLinha(glfLinha, "/" & glfMatrizMatricula(i).campo5, 15, "E", 64)
                    Else
                        ' Each @ in the mask is a character placeholder that fills from the right,
                        ' so number "15" becomes nine spaces followed by "15" (11 characters).
                        Call supMontaLinha(glfLinha, Format6(glfMatrizMatricula(i).campo5, "@@@@@@@@@@@", 0, 0), 15, "E", 60)
                        Call supMontaLinha(glfLinha, "/" & glfMatrizMatricula(i).campo4, 5, "D", 71)
                    End If

                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    ' The text body is wrapped and printed by supWordWrapString with arguments 50
                    ' and 38; the period line and the document description below use the same
                    ' routine with other arguments.
                    Call supWordWrapString(glfDsTexto, 50, 38, True)

                    ' A separate empty string is printed so that glfLinha's contents are left as
                    ' they are.
                    Dim sLinhaAux As String = ""
                    Call supImprimeLinha(sLinhaAux, "")

                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    If optProrrogacao.Value Then
                        Call supMontaLinha(glfLinha, "Concede Prorrogação da Licença: ", 40, "E", 1)
                    Else
                        Call supMontaLinha(glfLinha, "Concede Licença: ", 40, "E", 1)
                    End If

                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    'Calcular dias corridos
                    sSql = "0"
                    ' Day count: when DtFinalValidade holds a date, RetornaDiasCorridosAL gets
                    ' flag 0 if inApuracaoINSS is 0 and flag 1 otherwise. Its result is then read
                    ' through supRetiraRetorno into sSql, reused here as a plain string. With no
                    ' end date sSql keeps "0", giving "De 0 Dias, a partir de <start>".
                    If IsDate6(snpWork("DtFinalValidade").Value) Then
                        If snpWork("inApuracaoINSS").Value = 0 Then
                            glbItemSelect = RetornaDiasCorridosAL(snpWork("dtInicioValidade").Value, snpWork("DtFinalValidade").Value, 0)
                        Else
                            glbItemSelect = RetornaDiasCorridosAL(snpWork("dtInicioValidade").Value, snpWork("DtFinalValidade").Value, 1)
                        End If


                        sSql = supRetiraRetorno()
                        glfLinha = "De " & Trim$(sSql) & " Dias, a partir de " & snpWork("dtInicioValidade").Value & " a " & snpWork("DtFinalValidade").Value & ","
                    Else
                        glfLinha = "De " & Trim$(sSql) & " Dias, a partir de " & snpWork("dtInicioValidade").Value
                    End If
                    ' Pads the trimmed line with spaces to 72 characters; for example, 60
                    ' characters get 12 spaces. A longer line makes the count negative, Space
                    ' throws, and the outer Catch takes over.
                    glfLinha = Trim$(glfLinha) & Space(72 - Len6(Trim$(glfLinha)))


                    Call supWordWrapString(glfLinha, 80, 8, True)

                    glfLinha = Space(90)
                    ' Name and registration block: labels at columns 1 and 70, then below them the
                    ' name (up to 50 characters) and registration/contract.
                    Call supMontaLinha(glfLinha, "Servidor(a)", 11, "E", 1)
                    Call supMontaLinha(glfLinha, "Matrícula", 9, "E", 70)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, glfMatrizMatricula(i).campo3, 50, "E", 1)
                    Call supMontaLinha(glfLinha, glfMatrizMatricula(i).campo1 & "/" & glfMatrizMatricula(i).campo2, 20, "E", 70)
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")


                    '-- Busca Orgao do Funcionario
                    Call ProcuraOrgaoPai(BuscaInformacaoFuncionario(glfMatrizMatricula(i).campo1, glfMatrizMatricula(i).campo2, "cdLocal"), CStr(glbcdOrganogramaPrincipal))

                    ' ProcuraOrgaoPai, called just above with the employee's cdLocal and the main
                    ' organogram code, fills glbNiveis. The loop below prints those levels from
                    ' the highest index down to 1, one per line.
                    Call supMontaLinha(glfLinha, "Lotado(a) na", 12, "E", 1)
                    Call supImprimeLinha(glfLinha, "")

                    For iCont = UBound6(glbNiveis, 1) To 1 Step -1
                        Call supMontaLinha(glfLinha, glbNiveis(iCont).dsNivel, 50, "E", 1)
                        Call supImprimeLinha(glfLinha, "")
                    Next

                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "para", 4, "E", 1)
                    Call supImprimeLinha(glfLinha, "")
                    ' Prints the description of the movement's cdtipoEfetividade, looked up in
                    ' TipoEfetividade, at up to 80 characters.
                    Call supMontaLinha(glfLinha, BuscaDescricao("TipoEfetividade", snpWork("cdtipoEfetividade").Value, "cdTipoEfetividade", "DsTipoEfetividade", ""), 80, "E", 1)
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "de acordo com o", 15, "E", 1)
                    Call supImprimeLinha(glfLinha, "")

                    'Pesquisa Documentação Legal
                    sSql = _
                    $"SELECT *
                        FROM DocumentoLegal
                        WHERE CdTipoDocumentoLegal = {glfCdTipoDocumento}
                        	AND NrDocumentoLegal LIKE ""{supDuplicaAspas(glfMatrizMatricula(i).campo5)}""
                        	AND DtAnoDocumentoLegal = {glfMatrizMatricula(i).campo4}"

                    ' Uses the same type, number and year key as the movement query, but against
                    ' DocumentoLegal. Its description is wrapped at 80; when no row matches, an
                    ' empty string is wrapped.
                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, rstMOV) Then
                        Exit Sub
                    End If

                    With rstMOV
                        Try

                            glfLinha = ""

                            If Not .EOF Then
                                glfLinha = rstMOV("DsDocumentoLegal").Value
                            End If

                            Call supWordWrapString(glfLinha, 80, 0, True)

                            glfLinha = Space(90)
                            ' Prints blank lines until 9 lines remain on the page, according to
                            ' glbLinhasRestantes, so the date line sits near the bottom. With 9 or
                            ' fewer lines left the loop does not run.
                            For iCont = 1 To glbLinhasRestantes - 9
                                Call supImprimeLinha(glfLinha, "")
                            Next

                            glbParametro = ""

                            If optdtAtual.Value Then
                                ' Month names sit in 9-character slots, and month m starts at
                                ' (m-1)*9+1. For example, March gives position 19, Mid$ returns
                                ' "Março    " and Trim$ cuts the spaces. The day is zero-padded to
                                ' two digits.
                                glbParametro = sCidade & ", " & Format6(Day(Today), "00", 0, 0) & " " & Trim$(Mid$("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", ((Month(Today) - 1) * 9) + 1, 9)) & " de " & Year(Today)
                            Else
                                ' With the emission-date option and a null DtEmissao, glbParametro
                                ' stays empty and the line prints as spaces only.
                                If Not IsNull(rstMOV("DtEmissao").Value) Then
                                    glbParametro = sCidade & ", " & Format6(Day(rstMOV("DtEmissao").Value), "00", 0, 0) & " " & Trim$(Mid$("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", ((Month(rstMOV("DtEmissao").Value) - 1) * 9) + 1, 9)) & " de " & Year(rstMOV("DtEmissao").Value)
                                End If
                            End If
                            ' Right-aligns the city and date in 80 columns by prefixing 80 minus
                            ' their length in spaces.
                            glfLinha = Space(80 - Len6(glbParametro)) & glbParametro
                        Finally
                            rstMOV.Close()
                        End Try
                    End With



                    Call supImprimeLinha(glfLinha, "")

                    ' Character 12 is the form feed, which ends this row's page.
                    sLinhaAux = Chr6(12S)
                    Call supImprimeLinha(sLinhaAux, "")
                End If

                ' snpWork is closed for every row the loop reaches, whether or not a page was
                ' printed.
                snpWork.Close()
            Next


            ' Reached only when no step ended printing early.
            Call supFinalizaRelatorio(Nothing)
        Catch
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen to its loaded state: default text code with its NmTexto name, one blank
    ''' grid row, and the year/number, current-date and licence options selected.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            mskCdTexto.Text = glfCdTexto
            lblTexto.Caption = BuscaDescricao("Texto", glfCdTexto, "cdTexto", "NmTexto", "")
            trgmatricula.Clear()
            ' ReDim to 0 followed by IncluiNovaLinhaMatricula leaves exactly one empty element,
            ' index 1, matching grid Rows = 1.
            ReDim glfMatrizMatricula(0)
            Call IncluiNovaLinhaMatricula()
            optAnoNum.Value = True
            optdtAtual.Value = True
            optLicenca.Value = True
            Call supVoltaCampo(mskCdTexto)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting each later element down one slot and shrinking
    ''' the array. For example, with Rows 3 and RowIndex 1, element 2 moves to 1, element 3 moves to
    ''' 2, and the upper bound becomes 2. Removing the only row adds a new blank one, so the grid
    ''' keeps at least one row.
    ''' </summary>
    Private Sub ExcluiLinhaMatricula()
        Dim i As Short
        ' Does nothing when no row is current (RowIndex 0).
        If trgmatricula.RowIndex > 0 Then
            For i = trgmatricula.RowIndex + 1 To trgmatricula.Rows
                glfMatrizMatricula(i - 1).campo1 = glfMatrizMatricula(i).campo1
                glfMatrizMatricula(i - 1).campo2 = glfMatrizMatricula(i).campo2
                glfMatrizMatricula(i - 1).campo3 = glfMatrizMatricula(i).campo3
                glfMatrizMatricula(i - 1).campo4 = glfMatrizMatricula(i).campo4
                glfMatrizMatricula(i - 1).campo5 = glfMatrizMatricula(i).campo5
            Next
            ReDim Preserve glfMatrizMatricula(UBound6(glfMatrizMatricula, 1) - 1)
            If UBound6(glfMatrizMatricula, 1) = 0 Then
                Call IncluiNovaLinhaMatricula()
            Else
                trgmatricula.Rows = UBound6(glfMatrizMatricula, 1)
                trgmatricula.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the installation defaults, then prepares the grid. glbParametro starts as "0" and
    ''' becomes cdTextoPortaria when InstalacaoAtoLegal has a row; it is then concatenated into the
    ''' Texto query, so without an installation row that query looks for code 0.
    ''' </summary>
    Public Sub Form_Load()
        Dim rstMOV As DAORecordset


        Try

            ajustaPropriedadesPadrao(Me.Form)

            If Not supCreateRecordset("SELECT * FROM InstalacaoAtoLegal", _
                                    0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, rstMOV) Then

                Exit Sub
            End If

            With rstMOV
                glbParametro = "0"
                Try
                    If Not .EOF Then
                        glbParametro = rstMOV("cdTextoPortaria").Value
                        glfCdTipoDocumento = rstMOV("cdTipoDocumentoLegalPortaria").Value
                        Me.lbldsTipoDoctoPortaria.Caption = CStr(glfCdTipoDocumento) & "-" & BuscaDescricao("TipoDocumentoLegal", CStr(glfCdTipoDocumento), "cdTipoDocumentoLegal", "dsTipoDocumentoLegal", "")
                    End If
                Finally
                    rstMOV.Close()
                End Try
            End With

            'TEXTO
            If Not supCreateRecordset("SELECT * FROM Texto WHERE cdTexto = " & glbParametro, _
                                    0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, rstMOV) Then

                Exit Sub
            End If

            With rstMOV
                Try
                    If Not .EOF Then
                        mskCdTexto.Text = rstMOV("cdTexto").Value
                        ' glfCdTexto is set only when the Texto row exists; otherwise it keeps 0,
                        ' and Limpa would put that 0 in the field.
                        glfCdTexto = CShort(mskCdTexto.Text)
                        Me.lblTexto.Caption = rstMOV("NmTexto").Value
                    End If
                Finally
                    rstMOV.Close()
                End Try
            End With

            optLicenca.Value = True

            ' Columns 1, 2 and 5 get help buttons, matching the lookups handled in
            ' trgMatricula_ButtonClick.
            ReDim glfMatrizMatricula(0)
            With Me.trgmatricula
                .Column(1).HelpButton = True
                .Column(2).HelpButton = True
                .Column(5).HelpButton = True
                .Clear()
                .Refresh(0)
            End With

            Call IncluiNovaLinhaMatricula()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank element, keeping the existing ones with Preserve, and sets grid Rows to
    ''' the new upper bound, so Rows always equals UBound.
    ''' </summary>
    Private Sub IncluiNovaLinhaMatricula()

        ReDim Preserve glfMatrizMatricula(UBound6(glfMatrizMatricula, 1) + 1)
        trgmatricula.Rows = UBound6(glfMatrizMatricula, 1)
        trgmatricula.Refresh(0)
    End Sub

    ''' <summary>
    ''' On leaving the text field, DoEvents6 first lets pending events run, then the mandatory-field
    ''' checks run, then ProcuraTexto. An empty name means the code does not exist: focus returns to
    ''' the field and glfDsTexto is left unchanged.
    ''' </summary>
    Public Sub mskcdTexto_Leave()
        Try
            DoEvents6()

            'SE EXISTIR PREENCHIMENTO OBRIGATÓRIO
            If Not supValidaCampo(mskCdTexto) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdTexto) Then
                Exit Sub
            End If

            If mskCdTexto.Text = "" Then
                Exit Sub
            End If

            Me.lblTexto.Caption = ProcuraTexto(mskCdTexto.Text)

            If Me.lblTexto.Caption = "" Then
                Call supSMsgBox("Texto não cadastrado.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(mskCdTexto)
                Exit Sub
            End If
            glfDsTexto = BuscaTexto(CShort(mskCdTexto.Text))
        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgMatricula_CellChange()
        Try
            supTGCellChange(trgmatricula)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On a row whose registration has no numeric value (Val gives 0, as for an empty cell), any
    ''' click moves the cursor back to column 1.
    ''' </summary>
    Public Sub trgmatricula_Click()
        Try
            If Val(glfMatrizMatricula(trgmatricula.RowIndex).campo1) = 0 Then
                trgmatricula.ColumnIndex = 1
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup forms exchange data through globals: they fill glbCdMatricula, glbSqContrato and
    ''' glbnmFuncionario, and a non-empty GlbDarExitSub marks a cancel. The globals are cleared
    ''' first, so values from an earlier lookup are not taken as a new selection.
    ''' </summary>
    Public Sub trgMatricula_ButtonClick()
        Try
            Select Case trgmatricula.ColumnIndex
                Case 1
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    'Chamar o formulário Consulta de Servidor
                    Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Grid")

                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        glfMatrizMatricula(trgmatricula.RowIndex).campo1 = glbCdMatricula
                        glfMatrizMatricula(trgmatricula.RowIndex).campo2 = CStr(glbSqContrato)
                        glfMatrizMatricula(trgmatricula.RowIndex).campo3 = glbnmFuncionario
                        ' Besides storing the values in the array, the registration, a Tab and the
                        ' contract are sent as keystrokes to the focused control.
                        modRotinas.SendKeys(glbCdMatricula & "{TAB}", False)
                        modRotinas.SendKeys(CStr(glbSqContrato), False)
                        trgmatricula.Refresh(trgmatricula.RowIndex)
                    End If

                Case 2
                    ' Removes the hyphen from a hyphenated registration by taking all but the last
                    ' two characters and appending the last one; for example, "1234-5" becomes
                    ' "12345".
                    If InStr(glfMatrizMatricula(trgmatricula.RowIndex).campo1, "-") Then
                        glbCdMatricula = Mid$(glfMatrizMatricula(trgmatricula.RowIndex).campo1, 1, Len6(glfMatrizMatricula(trgmatricula.RowIndex).campo1) - 2) & Mid(glfMatrizMatricula(trgmatricula.RowIndex).campo1, Len6(glfMatrizMatricula(trgmatricula.RowIndex).campo1), 1)
                    Else
                        glbCdMatricula = glfMatrizMatricula(trgmatricula.RowIndex).campo1
                    End If
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)
                    If GlbDarExitSub = "" Then
                        DoEvents6()
                        glfMatrizMatricula(trgmatricula.RowIndex).campo2 = CStr(glbSqContrato)
                        modRotinas.SendKeys(CStr(glbSqContrato), False)
                        trgmatricula.Refresh(trgmatricula.RowIndex)

                        glbItemSelect = Null6
                    End If

                ' Sets up the generic supConsultaTabela lookup through globals: table, fields,
                ' column headers, widths 10, 15 and 50, and return fields. A custom SQL joins
                ' movement, document and personnel act for this registration and contract, with
                ' the highest number first.
                Case 5
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    glbNomeDatabase = ""

                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Documento Legal "

                    glbNomeTabela = "DocumentoLegal"
                    glbCampo = "DtAnoDocumentoLegal @NrDocumentoLegal DsDocumentoLegal"
                    glbNomeColunas = "[Ano] [Número] [Fundamentação]"
                    glbRetorno = "DtAnoDocumentoLegal NrDocumentoLegal "
                    glbTamanhoColunas = "10 15 50"

                    glbSQL = "Select MovimentoAtoLegal.DtAnoDocumentoLegal, MovimentoAtoLegal.NrDocumentoLegal, DsDocumentoLegal, MovimentoAtoLegal.cdAtoPessoal, AtoPessoal.DsAtoPessoal "
                    glbSQL = glbSQL & " from DocumentoLegal, AtoPessoal, MovimentoAtoLegal "
                    glbSQL = glbSQL & " where MovimentoAtoLegal.CdTipoDocumentoLegal = " & glfCdTipoDocumento
                    glbSQL = glbSQL & "   and DocumentoLegal.CdTipoDocumentoLegal = " & glfCdTipoDocumento
                    ' The registration filter uses glfCdMatricula, the last validated
                    ' registration, and the contract comes from the current row.
                    glbSQL = glbSQL & "   and cdMatricula =" & glfCdMatricula
                    glbSQL = glbSQL & "   and sqContrato =" & Val(glfMatrizMatricula(trgmatricula.RowIndex).campo2)
                    glbSQL = glbSQL & "   and AtoPessoal.cdAtoPessoal = MovimentoAtoLegal.cdAtoPessoal "
                    ' The year filter is added only when the row already holds a positive year.
                    If Val(glfMatrizMatricula(trgmatricula.RowIndex).campo4) > 0 Then
                        glbSQL = glbSQL & " and MovimentoAtoLegal.DtAnoDocumentoLegal = " & glfMatrizMatricula(trgmatricula.RowIndex).campo4
                    End If
                    glbSQL = glbSQL & " and MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
                    glbSQL = glbSQL & " and MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
                    glbSQL = glbSQL & " order by MovimentoAtoLegal.NrDocumentoLegal DESC, MovimentoAtoLegal.DtAnoDocumentoLegal DESC, MovimentoAtoLegal.cdAtoPessoal DESC"

                    Call supConsultaTabela("", Nothing)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    ' The year read through supRetiraRetorno and the number in glbItemSelect are
                    ' written to campo4 and campo5, and the cell shows the number.
                    If CBool(glbItemSelect <> "") Then
                        glfMatrizMatricula(trgmatricula.RowIndex).campo4 = supRetiraRetorno()
                        glfMatrizMatricula(trgmatricula.RowIndex).campo5 = glbItemSelect
                        trgmatricula.Text = glfMatrizMatricula(trgmatricula.RowIndex).campo5
                        trgmatricula.Refresh(trgmatricula.RowIndex)
                        glbItemSelect = Null6
                    End If
            End Select


        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving to any column after the first, on a row without a numeric registration, sends the
    ''' cursor back to column 1, as the Click handler does.
    ''' </summary>
    Public Sub TrgMatricula_ColumnChange()
        Try
            If trgmatricula.ColumnIndex > 1 Then
                If Val(glfMatrizMatricula(trgmatricula.RowIndex).campo1) = 0 Then
                    trgmatricula.ColumnIndex = 1
                End If
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid reads each cell from the array on demand: Row indexes glfMatrizMatricula directly,
    ''' and col 1 to 5 map to campo1 to campo5, trimmed. Other columns leave Value unchanged.
    ''' </summary>
    Public Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgmatricula.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim$(glfMatrizMatricula(Row).campo1)
                Case 2
                    Value = Trim$(glfMatrizMatricula(Row).campo2)
                Case 3
                    Value = Trim$(glfMatrizMatricula(Row).campo3)
                Case 4
                    Value = Trim$(glfMatrizMatricula(Row).campo4)
                Case 5
                    Value = Trim$(glfMatrizMatricula(Row).campo5)
            End Select
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMatricula_Enter()
        Try
            supTGGotFocus(trgmatricula)
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Ignores Row: a new blank element is always appended at the end of the array.
    ''' </summary>
    Public Sub trgMatricula_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaMatricula()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes by the grid's RowIndex, not by the Row argument.
    ''' </summary>
    Public Sub trgMatricula_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaMatricula()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates an edited cell and writes accepted values into the array; setting Cancel to True
    ''' rejects the edit. glbCdMatricula and glbSqContrato are cleared first, so the lookups here
    ''' start without a contract.
    ''' </summary>
    Public Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgmatricula.CellValidate
        Dim i       As Short
        Dim sMat    As String
        Dim sSQL    As String

        Dim rstMov As DAORecordset

        Try
            If Not supValidaCampo(trgmatricula) Then
                Exit Sub
            End If

            glbCdMatricula = ""
            glbSqContrato = 0
            Select Case col
                Case 1 'Matrícula
                    ' Clearing the registration deletes the row when it is not the last one; on
                    ' the last row the empty value is accepted.
                    If Value = "" Then
                        If Row < UBound6(glfMatrizMatricula, 1) Then
                            Cancel = False
                            Call ExcluiLinhaMatricula()
                        End If
                        Exit Sub
                    Else
                        ' When the row already has a registration, the method returns without
                        ' checking or storing the new value.
                        If Trim$(glfMatrizMatricula(Row).campo1) <> "" Then
                            Exit Sub
                        Else
                            ' Same hyphen handling as ButtonClick ("1234-5" becomes 12345); CInt
                            ' or CDbl throw on non-numeric text, and the Catch handles it.
                            If InStr(Value, "-") Then
                                glfCdMatricula = CInt(Mid$(Value, 1, Len6(Value) - 2) & Mid$(Value, Len6(Value), 1))
                            Else
                                glfCdMatricula = CDbl(Value)
                            End If

                            sMat = ProcuraPessoa(CStr(glfCdMatricula))

                            If sMat <> "" Then
                                glfMatrizMatricula(Row).campo1 = Value
                                ' Opens the contract chooser when glbSqContrato is still 0 after
                                ' ProcuraPessoa. The chosen contract is stored unless
                                ' GlbDarExitSub marks a cancel, and both globals are cleared
                                ' afterwards.
                                If glbSqContrato = 0 Then
                                    glbCdMatricula = CStr(glfCdMatricula)
                                    GlbDarExitSub = ""
                                    Relacionar_Todos_Contratos_da_Matricula(Me.Form)
                                    If GlbDarExitSub = "" Then
                                        glfMatrizMatricula(Row).campo2 = CStr(glbSqContrato)
                                        modRotinas.SendKeys(CStr(glbSqContrato), False)
                                        trgmatricula.Refresh(trgmatricula.RowIndex)
                                    End If
                                End If
                                glbCdMatricula = ""
                                glbSqContrato = 0
                            Else
                                Call supSMsgBox("Matrícula não cadastrada.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                ' The contract is checked only once the row has a numeric registration. An unknown
                ' pair, or a refusal from LIB_PermiteLotacao, clears the contract cell and rejects
                ' the edit; otherwise the contract and the name found are stored.
                Case 2 'Contrato
                    If Val(glfMatrizMatricula(Row).campo1) > 0 Then
                        If Value <> "" Then
                            glfCdMatricula = CInt(glfMatrizMatricula(Row).campo1)

                            sMat = ProcuraFuncionario(CStr(glfCdMatricula), CStr(CShort(Value)))

                            If sMat = "" Then
                                Call supSMsgBox("Matrícula/Contrato inválido.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Value = ""
                                glfMatrizMatricula(Row).campo2 = Value
                                trgmatricula.Refresh(trgmatricula.RowIndex)
                                Exit Sub
                            Else

                                If Not LIB_PermiteLotacao(BuscaInformacaoFuncionario(CStr(glfCdMatricula), CStr(CShort(Value)), "cdPessoa"), False, glfCdMatricula, Val(Value)) Then
                                    Call supSMsgBox("Usuário com acesso restrito por lotação.", vbOKOnly + vbExclamation)
                                    Cancel = True
                                    Value = ""
                                    glfMatrizMatricula(Row).campo2 = Value
                                    trgmatricula.Refresh(trgmatricula.RowIndex)
                                    Exit Sub
                                Else
                                    glfMatrizMatricula(Row).campo2 = Value
                                    glfMatrizMatricula(Row).campo3 = sMat
                                    trgmatricula.Refresh(trgmatricula.RowIndex)
                                End If
                            End If
                        End If

                    End If

                Case 4 'Ano
                    ' CDbl throws on an empty or non-numeric year, and the Catch handles it. A
                    ' positive year must match a movement for the last validated registration, the
                    ' row's contract and the installation type; zero or negative years are stored
                    ' without this check.
                    If CDbl(Trim$(Value)) > 0 Then

                        sSQL = _
                        $"SELECT *
                            FROM MovimentoAtoLegal
                            WHERE cdMatricula = {glfCdMatricula}
                            	AND sqContrato = {Val(glfMatrizMatricula(Row).campo2)}
                            	AND cdTipoDocumentoLegal = {glfCdTipoDocumento}
                            	AND dtAnoDocumentoLegal = {supConverteNumeroFormatoAmericano(Value)}"

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, rstMov) Then
                            Exit Sub
                        End If

                        With rstMov
                            Try
                                If .EOF Then
                                    Call supSMsgBox("Documento não cadastrado para o tipo de documento.", vbOKOnly + vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Finally
                                rstMov.Close()
                            End Try
                        End With

                    End If
                    ' Reached after a successful check or for a non-positive year; a rejected year
                    ' exits before this store.
                    glfMatrizMatricula(Row).campo4 = Value

                ' The number must be non-empty and the row must already hold a numeric year, or
                ' the method exits without storing. A movement must then match registration,
                ' contract, type, year and number.
                Case 5 'Número
                    'Testa se o campo está preenchido
                    If Trim$(Value) = "" Then
                        Call supSMsgBox("Número não cadastrado.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If


                    sSQL = _
                        $"SELECT *
                        FROM MovimentoAtoLegal
                        WHERE cdMatricula = {glfCdMatricula}
                        	AND sqContrato = {Val(glfMatrizMatricula(Row).campo2)}
                        	AND cdTipoDocumentoLegal = {glfCdTipoDocumento}"

                    If IsNumeric6(glfMatrizMatricula(Row).campo4) Then
                        sSQL = sSQL & String.Format("   AND dtAnoDocumentoLegal = {0}", supConverteNumeroFormatoAmericano(glfMatrizMatricula(Row).campo4))
                    Else
                        Exit Sub
                    End If

                    sSQL = sSQL & String.Format("   AND nrDocumentoLegal LIKE ""{0}"" ", supDuplicaAspas(Value))

                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenForwardOnly, glbPlataforma, rstMov) Then
                        Exit Sub
                    End If

                    With rstMov
                        Try
                            If .EOF Then
                                Call supSMsgBox("Documento não cadastrado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Finally
                            rstMov.Close()
                        End Try
                    End With

                    ' Compares the trimmed new value with campo5 of every other row that has the
                    ' same registration, contract and year. A duplicate clears the cell and
                    ' rejects the edit.
                    For i = 1 To UBound6(glfMatrizMatricula, 1)
                        If glfMatrizMatricula(i).campo1 = glfMatrizMatricula(Row).campo1 And glfMatrizMatricula(i).campo2 = glfMatrizMatricula(Row).campo2 And glfMatrizMatricula(i).campo4 = glfMatrizMatricula(Row).campo4 And glfMatrizMatricula(i).campo5 = Trim(Value) And i <> Row Then
                            Call supSMsgBox("Matrícula/Contrato/Documento já informado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Value = ""
                            glfMatrizMatricula(Row).campo5 = Value
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                            Exit Sub
                        End If
                    Next
                    ' Stored only after every check above has passed.
                    glfMatrizMatricula(Row).campo5 = Value

            End Select

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
