' Lists and loads the update packages found inside AtualizaPRONIMCP.zip, which is read from the
' application folder or from a path the caller gives. CarregaArquivo extracts each inner archive
' that passes the name and path checks. funAbreArquivoCompactado then checks its MD5 signature,
' state, version and fixed marker, and reads its masks and date range from the zip comment.
' Entries whose years match the current exercise become rows in glfArquivos. SetArquivoByIndex
' later reopens the chosen archive to load its import data. The constructor must run
' subVersaoSistema before any archive is opened, and every successful funAbreArquivoCompactado
' leaves glfArquivoZip open until funFechaArquivoCompactado closes it.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clsAtualizaInformacoes

    Private Const PB_SPACE As Int16 = 30
    ''' <summary>
    ''' Passed as the Source of every Err.Raise in this class, so errors raised here carry this
    ''' class name.
    ''' </summary>
    Private Const ERROR_SOURCE As String = "clsAtualizaInformacoes"


#Region "DADOS COMPONENTE"

    Private glfEhBaseDescentralizada As Boolean

    ''' <summary>
    ''' Each of these containers is returned as it stands by the read-only property of the same name
    ''' without the glf prefix, so callers see whatever the field currently holds.
    ''' </summary>
    Private glfNiveisContasContabeis As clsContainer
    Private glfNiveisReceita As clsContainer
    Private glfNiveisDespesa As clsContainer
    Private glfNiveisReferencia As clsContainer
    Private glfNiveisLCP As clsContainer
    Private glfNiveisCLP As clsContainer
    Private glfNiveisRegra As clsContainer
    Private glfNiveisChamada As clsContainer
    Private glfNiveisCC As clsContainer
    Private glfNiveisVPD As clsContainer
    Private glfNiveisVPA As clsContainer
    Private glfNiveisDeParaCC As clsContainer
    Private glfNiveisGrupo As clsContainer
    Private glfNiveisImplantacaoSaldo As clsContainer
    Private glfNiveisEncerramentoExercicio As clsContainer
    Private glfNiveisSaldosContasIdenticos As clsContainer
    Private glfNiveisContasContabeisRelac As clsContainer
    Private glfNiveisRegrasValidacoes As clsContainer
    Private glfNiveisPlanoContasDDR As clsContainer
    Private glfNiveisFonteRecurso As clsContainer
    Private glfNiveisCodigoAplicacao As clsContainer
    Private glfNiveisLiberacaoFuncionalidade As clsContainer
    Private glfNiveisDesdobramentoNaturezaContaContabil As clsContainer
    Private glfNiveisSICONFI As clsContainer
    Private glfNiveisFuncao As clsContainer
    Private glfNiveisRelacionamentoFonteRecurso As clsContainer
    Private glfNiveisRelacionamentoCodigoAplicacao As clsContainer

    Private glfNiveisFonteRecursoSICONFI As clsContainer
    Private glfNiveisFonteRecursoSIGFIS As clsContainer
    Private glfNiveisNaturezaSIGFIS As clsContainer

    Private glfRelacionamentoDEPARANaturezasReceitas As clsContainer
    Private glfNaturezaReceitaNivel As clsContainer

    ''' <summary>
    ''' Optional form passed to CarregaArquivo; when it is set, funCarregaListaDoArquivo pumps
    ''' window events before opening an archive.
    ''' </summary>
    Private glfForm As VB6Form
    Private glfGridData As clsGridData

    Private glfTabMsgErroCumulativo() As typMsgErroAtualiza

    Private glfIgnorar() As Int16
    Private glfExecutouRefazHierarquiaPlano As Boolean

#End Region

#Region "OBJETO - PROGRESSBAR"

    Private glfProgressBarTotal As VB6ProgressBar
    Private glfProgressBarParcial As VB6ProgressBar
    Private glfLblInfoAtualizando As VB6Label
    Private glfLblInfoProgress As VB6Label
    ' Controla a versão do sistema
    Private glfVersaoCPE As Integer

#End Region



    ' Método executado na criação do objeto (construtor).
    Private Sub Class_Initialize_VB6()

        ' adiciona os campos requeridos para o container de "arquivos".
        glfArquivos.AddField("dtInicial", enuContainerDataType.gcDataTypeDate)
        ' The names given here are the ones MontaListaArquivos and subCarregaArquivos write
        ' through FieldByName, so renaming one field means renaming it in both places.
        glfArquivos.AddField("dtFinal", enuContainerDataType.gcDataTypeDate)
        glfArquivos.AddField("dsArquivo", enuContainerDataType.gcDataTypeString)
        glfArquivos.AddField("nmArquivo", enuContainerDataType.gcDataTypeString)
        glfArquivos.AddField("dsObservacao", enuContainerDataType.gcDataTypeString)
        glfArquivos.AddField("inAtualizado", enuContainerDataType.gcDataTypeBoolean)
        glfArquivos.AddField("idGerouImpeditiva", enuContainerDataType.gcDataTypeBoolean)
        glfArquivos.AddField("idGerouNaoImpeditiva", enuContainerDataType.gcDataTypeBoolean)

        ' adiciona os campos requeridos para o container de "lista de tabelas".
        glfListaTabelas.AddField("nmTabela", enuContainerDataType.gcDataTypeString)
        glfListaTabelas.AddField("nmTabelaZip", enuContainerDataType.gcDataTypeString)
        ' Describes one table per row: its name, its name inside the archive, its database id, its
        ' select and delete statements, and its key and update columns.
        glfListaTabelas.AddField("idDataBase", enuContainerDataType.gcDataTypeInteger)
        glfListaTabelas.AddField("dsSelect", enuContainerDataType.gcDataTypeString)
        glfListaTabelas.AddField("dsDelete", enuContainerDataType.gcDataTypeString)
        glfListaTabelas.AddField("CamposChave", enuContainerDataType.gcDataTypeString)
        glfListaTabelas.AddField("idServico", enuContainerDataType.gcDataTypeInteger)
        glfListaTabelas.AddField("CamposUpdate", enuContainerDataType.gcDataTypeString)
        glfListaTabelas.AddField("CamposAdicionais", enuContainerDataType.gcDataTypeString)
        glfListaTabelas.AddField("inFuncionalidade", enuContainerDataType.gcDataTypeInteger)
        glfListaTabelas.AddField("atualizaId", enuContainerDataType.gcDataTypeBoolean)


        ' adiciona os campos requeridos para o container de "dados da importação".
        glfDadosImportacao.AddField("Nivel", enuContainerDataType.gcDataTypeString)
        ' Holds the level and functionality description for each import row.
        glfDadosImportacao.AddField("dsFuncionalidade", enuContainerDataType.gcDataTypeString)

        ' Verifica se é base descentralizada.
        Call subVerificaEhBaseDescentralizada()
        ' This call must stay in the constructor, because it sets glfVersaoCPE, which the version
        ' check in funAbreArquivoCompactado compares against. If it never ran, the value would
        ' remain 0, and any archive with a version above 0 would be rejected with error 9994.
        Call subVersaoSistema()


    End Sub

    ''' <summary>
    ''' Entry point for the caller. It stores the optional form and grid, chooses the folder, and
    ''' then builds the list of archives. An empty parCaminhoZip makes every path below resolve to
    ''' the application folder.
    ''' </summary>
    Public Sub CarregaArquivo(Optional ByVal parForm As VB6Form = Nothing, _
                              Optional ByVal parGridData As clsGridData = Nothing, _
                              Optional ByVal parCaminhoZip As String = "")
        glfForm = parForm
        glfGridData = parGridData
        If parCaminhoZip <> "" Then
            glfCaminhoZip = parCaminhoZip
        Else
            glfCaminhoZip = ""
        End If

        ' Raises an error if the main zip is missing or any valid entry fails to open or close, so
        ' the caller has to handle failures.
        Call subCarregaArquivos()

    End Sub

    ''' <summary>
    ''' Always ends with a backslash, so callers append bare file names. For example, glfCaminhoZip
    ''' "D:\Atz" gives "D:\Atz\", and an empty value gives the application path plus "\".
    ''' </summary>
    Private Function funGetCaminhoArquivos() As String
        funGetCaminhoArquivos = If(glfCaminhoZip = "", VisualBasic6_Support.App6.Path, glfCaminhoZip) & "\"
    End Function

    ' Verifica se o arquivo extraído permanece dentro da pasta de arquivos.
    Private Function funCaminhoDentroDaPasta(ByVal parNomeArquivo As String) As Boolean
        ' GetFullPath resolves "." and ".." segments before the comparison. An entry named
        ' "..\x.dad" therefore resolves to the parent folder and fails the prefix test.
        Dim vPasta As String = System.IO.Path.GetFullPath(funGetCaminhoArquivos())
        Dim vDestino As String = System.IO.Path.GetFullPath(funGetCaminhoArquivos() & parNomeArquivo)
        ' The base ends in a backslash, so a sibling folder such as "D:\AtzOld\a.dad" does not
        ' match the prefix "D:\Atz\". The length test rejects an entry that resolves to the folder
        ' itself, and the comparison ignores case the way Windows paths do.
        funCaminhoDentroDaPasta = vDestino.Length > vPasta.Length AndAlso _
                                  vDestino.StartsWith(vPasta, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Rows inserted by MontaListaArquivos or subCarregaArquivos, sorted by nmArquivo.
    ''' </summary>
    Public ReadOnly Property Arquivos() As clsContainer
        Get
            Arquivos = glfArquivos
        End Get
    End Property

    ''' <summary>
    ''' The mask is overwritten each time funAbreArquivoCompactado runs. After listing, it holds the
    ''' values from the last archive opened; after SetArquivoByIndex, it holds those of the selected
    ''' archive.
    ''' </summary>
    Public ReadOnly Property MascaraNiveisContasContabeis() As String
        Get
            MascaraNiveisContasContabeis = glfMascaraNiveisContasContabeis
        End Get
    End Property

    ''' <summary>
    ''' Filled from the same comment position as the accounting-account mask, so both properties
    ''' always return the same text.
    ''' </summary>
    Public ReadOnly Property MascaraaNiveisDeParaCC() As String
        Get
            MascaraaNiveisDeParaCC = glfMascaraaNiveisDeParaCC
        End Get
    End Property

    Public ReadOnly Property MascaraNiveisReceita() As String
        Get
            MascaraNiveisReceita = glfMascaraNiveisReceita
        End Get
    End Property

    Public ReadOnly Property MascaraNiveisDespesa() As String
        Get
            MascaraNiveisDespesa = glfMascaraNiveisDespesa
        End Get
    End Property

    ' Altera o arquivo posicionado atualmente.
    Public Function SetArquivoByIndex(ByVal parIndex As Int16) As Boolean

        ' Moving the container cursor first makes FieldByName read the selected row. The result is
        ' True unless loading that archive failed, in which case funCarregaListaDoArquivo returns
        ' False.
        glfArquivos.Index = parIndex
        SetArquivoByIndex = funCarregaListaDoArquivo(glfArquivos.FieldByName("NMARQUIVO").AsString)

    End Function

    ''' <summary>
    ''' Container with the Nivel and dsFuncionalidade fields declared in the constructor.
    ''' </summary>
    Public ReadOnly Property DadosImportacao() As clsContainer
        Get
            DadosImportacao = glfDadosImportacao
        End Get
    End Property

    ''' <summary>
    ''' Like every Niveis property here, this returns the field directly without loading anything,
    ''' so it yields Nothing while the field is unassigned.
    ''' </summary>
    Public ReadOnly Property NiveisContasContabeis() As clsContainer
        Get
            NiveisContasContabeis = glfNiveisContasContabeis
        End Get
    End Property

    Public ReadOnly Property NiveisReceita() As clsContainer
        Get
            NiveisReceita = glfNiveisReceita
        End Get
    End Property

    Public ReadOnly Property NiveisDespesa() As clsContainer
        Get
            NiveisDespesa = glfNiveisDespesa
        End Get
    End Property

    Public ReadOnly Property NiveisReferencia() As clsContainer
        Get
            NiveisReferencia = glfNiveisReferencia
        End Get
    End Property

    Public ReadOnly Property NiveisLCP() As clsContainer
        Get
            NiveisLCP = glfNiveisLCP
        End Get
    End Property

    Public ReadOnly Property NiveisCLP() As clsContainer
        Get
            NiveisCLP = glfNiveisCLP
        End Get
    End Property

    Public ReadOnly Property NiveisRegra() As clsContainer
        Get
            NiveisRegra = glfNiveisRegra
        End Get
    End Property

    Public ReadOnly Property NiveisChamada() As clsContainer
        Get
            NiveisChamada = glfNiveisChamada
        End Get
    End Property

    Public ReadOnly Property NiveisCC() As clsContainer
        Get
            NiveisCC = glfNiveisCC
        End Get
    End Property

    Public ReadOnly Property NiveisVPD() As clsContainer
        Get
            NiveisVPD = glfNiveisVPD
        End Get
    End Property

    Public ReadOnly Property NiveisVPA() As clsContainer
        Get
            NiveisVPA = glfNiveisVPA
        End Get
    End Property

    Public ReadOnly Property NiveisDeParaCC() As clsContainer
        Get
            NiveisDeParaCC = glfNiveisDeParaCC
        End Get
    End Property

    Public ReadOnly Property NiveisGrupo() As clsContainer
        Get
            NiveisGrupo = glfNiveisGrupo
        End Get
    End Property

    Public ReadOnly Property NiveisImplantacaoSaldo() As clsContainer
        Get
            NiveisImplantacaoSaldo = glfNiveisImplantacaoSaldo
        End Get
    End Property

    Public ReadOnly Property NiveisEncerramentoExercicio() As clsContainer
        Get
            NiveisEncerramentoExercicio = glfNiveisEncerramentoExercicio
        End Get
    End Property

    Public ReadOnly Property NiveisSaldosContasIdenticos() As clsContainer
        Get
            NiveisSaldosContasIdenticos = glfNiveisSaldosContasIdenticos
        End Get
    End Property

    Public ReadOnly Property NiveisContasContabeisRelac() As clsContainer
        Get
            NiveisContasContabeisRelac = glfNiveisContasContabeisRelac
        End Get
    End Property

    Public ReadOnly Property NiveisRegrasValidacoes() As clsContainer
        Get
            NiveisRegrasValidacoes = glfNiveisRegrasValidacoes
        End Get
    End Property

    Public ReadOnly Property NiveisPlanoContasDDR() As clsContainer
        Get
            NiveisPlanoContasDDR = glfNiveisPlanoContasDDR
        End Get
    End Property

    Public ReadOnly Property NiveisFonteRecurso() As clsContainer
        Get
            NiveisFonteRecurso = glfNiveisFonteRecurso
        End Get
    End Property

    Public ReadOnly Property NiveisCodigoAplicacao() As clsContainer
        Get
            NiveisCodigoAplicacao = glfNiveisCodigoAplicacao
        End Get
    End Property

    Public ReadOnly Property NiveisFuncao() As clsContainer
        Get
            NiveisFuncao = glfNiveisFuncao
        End Get
    End Property

    Public ReadOnly Property NiveisRelacionamentoFonteRecurso() As clsContainer
        Get
            NiveisRelacionamentoFonteRecurso = glfNiveisRelacionamentoFonteRecurso
        End Get
    End Property

    Public ReadOnly Property NiveisRelacionamentoCodigoAplicacao() As clsContainer
        Get
            NiveisRelacionamentoCodigoAplicacao = glfNiveisRelacionamentoCodigoAplicacao
        End Get
    End Property

    ''' <summary>
    ''' Returns glfRelacionamentoDEPARANaturezasReceitas as it stands; the property name differs
    ''' from the field only in the letter case of "receitas".
    ''' </summary>
    Public ReadOnly Property RelacionamentoDEPARANaturezasreceitas() As clsContainer
        Get
            RelacionamentoDEPARANaturezasreceitas = glfRelacionamentoDEPARANaturezasReceitas
        End Get
    End Property

    Public ReadOnly Property NaturezaReceitaNivel() As clsContainer
        Get
            NaturezaReceitaNivel = glfNaturezaReceitaNivel
        End Get
    End Property

    Public ReadOnly Property NiveisLiberacaoFuncionalidade() As clsContainer
        Get
            NiveisLiberacaoFuncionalidade = glfNiveisLiberacaoFuncionalidade
        End Get
    End Property

    Public ReadOnly Property NiveisDesdobramentoNaturezaContaContabil() As clsContainer
        Get
            NiveisDesdobramentoNaturezaContaContabil = glfNiveisDesdobramentoNaturezaContaContabil
        End Get
    End Property


    Public ReadOnly Property NiveisSICONFI() As clsContainer
        Get
            NiveisSICONFI = glfNiveisSICONFI
        End Get
    End Property

    Public ReadOnly Property NiveisFonteRecursoSICONFI() As clsContainer
        Get
            NiveisFonteRecursoSICONFI = glfNiveisFonteRecursoSICONFI
        End Get
    End Property

    Public ReadOnly Property NiveisFonteRecursoSIGFIS() As clsContainer
        Get
            NiveisFonteRecursoSIGFIS = glfNiveisFonteRecursoSIGFIS
        End Get
    End Property

    Public ReadOnly Property NiveisNaturezaSIGFIS() As clsContainer
        Get
            NiveisNaturezaSIGFIS = glfNiveisNaturezaSIGFIS
        End Get
    End Property

    ' Carrega a lista de arquivos existentes a partir do arquivo compactado (em disco):
    ' apenas retorna o nome dos arquivos ao usuário, para que carregue as informações nas grades.
    ' a atualização propriamente dita é feita na rotina funCarregaListaDoArquivo
    Public Sub MontaListaArquivos()

        Dim vNomeArquivo As String
        Dim vDtInicial As Date
        Dim vDtFinal As Date
        Dim vDsObservacao As String
        Dim vDsArquivo As String
        Dim i As Int16
        Dim vListaArquivos() As String
        Dim tabMsgErro() As typMsgErroAtualiza


        ' A lighter variant of subCarregaArquivos. It passes False to funArquivoValido, raises
        ' nothing when the zip is missing, and reports no errors. It also skips
        ' subDefineAtualizacaoPendente and subExcluiAtzComErro.
        vNomeArquivo = ""

        vDsObservacao = ""
        vDsArquivo = ""

        ' Kill raises an error when no file matches the pattern, so leftover cleanup runs with
        ' errors ignored.
        On Error Resume Next
        ReDim tabMsgErro(0)

        ' apaga os arquivos que tenham sobrado de alguma outra tentativa de atualizacao
        Call Kill(funGetCaminhoArquivos() & "CP_" & glbUFPrefeitura & "*.dad")
        Call Kill(funGetCaminhoArquivos() & "*.expdad")

        On Error GoTo LErro

        ' When the zip is absent, this branch only resets the handler. The in-use check runs only
        ' when the file exists.
        If VB6Methods.Dir6(funGetCaminhoArquivos() & "AtualizaPRONIMCP.zip", FileAttribute.Normal) = "" Then
            On Error GoTo LErro
        Else
            Call subVerificaArquivoEmUso()
        End If

        Call glfArquivoPrincipalZip.Abre(funGetCaminhoArquivos() & "AtualizaPRONIMCP.zip", enuModoAberturaZip.lfModoLeitura)
        vListaArquivos = glfArquivoPrincipalZip.Lista()

        For i = 0 To VB6ArrayMethods.UBound6(vListaArquivos, 1)

            ' AndAlso makes the folder check run only for names funArquivoValido accepts, and it
            ' keeps any entry that would resolve outside the folder from being extracted.
            If funArquivoValido(vListaArquivos(i), False) AndAlso funCaminhoDentroDaPasta(vListaArquivos(i)) Then

                ' The entry is extracted next to the main zip, because funAbreArquivoCompactado
                ' looks for it in that same folder.
                Call glfArquivoPrincipalZip.Extrai(vListaArquivos(i), funGetCaminhoArquivos() & vListaArquivos(i))

                vNomeArquivo = vListaArquivos(i)

                ' funAbreArquivoCompactado raises instead of returning False when a check fails,
                ' and it has no handler of its own. A rejected archive therefore sends control to
                ' LErro, and the listing stops with the rows inserted so far.
                If Not funAbreArquivoCompactado(vNomeArquivo, vDtInicial, vDtFinal, vDsObservacao, vDsArquivo) Then
                    On Error Resume Next
                    Call funFechaArquivoCompactado()
                    On Error GoTo LErro
                End If


                ' From exercise 2016 on, both dates must fall in the exercise year. With exercise
                ' 2017, an archive for 01/01/2017 to 31/12/2017 is listed, but one running from
                ' 2016 to 2017 is not. Before 2016, any archive whose two dates fall before 2016
                ' is listed.
                If (glbExercicio >= 2016 And Year(vDtInicial) = glbExercicio And Year(vDtFinal) = glbExercicio) Or _
                   (glbExercicio < 2016 And Year(vDtInicial) < 2016 And Year(vDtFinal) < 2016) Then
                    glfArquivos.Insert()

                    glfArquivos.FieldByName("dtInicial").AsDate = vDtInicial
                    glfArquivos.FieldByName("dtFinal").AsDate = vDtFinal

                    glfArquivos.FieldByName("nmArquivo").AsString = vNomeArquivo
                    glfArquivos.FieldByName("dsObservacao").AsString = vDsObservacao
                    glfArquivos.FieldByName("dsArquivo").AsString = vDsArquivo

                End If

                If Not funFechaArquivoCompactado() Then
                    On Error GoTo LErro
                End If

            End If

        Next i

        ' The main zip stays open through the loop because each Extrai reads from it, and it is
        ' released only afterwards.
        Call glfArquivoPrincipalZip.Fecha()
        glfArquivoPrincipalZip = Nothing

        If glfArquivos.Count > 0 Then

            ' Sorting by name makes the row order follow the archive names rather than their order
            ' inside the zip.
            glfArquivos.OrderBy("nmArquivo")

        End If

        Exit Sub

' Errors end the listing silently after the main zip is closed; nothing is raised to the caller.
LErro:
        Call glfArquivoPrincipalZip.Fecha()
        glfArquivoPrincipalZip = Nothing

    End Sub

    ' Carrega a lista de arquivos existentes a partir do arquivo compactado (em disco):
    ' também carrega os nomes de todos as tabelas existentes no arquivo compactado atualmente acessado.
    '
    Private Sub subCarregaArquivos()

        Dim vNomeArquivo As String
        Dim vDtInicial As Date
        Dim vDtFinal As Date
        Dim vDsObservacao As String
        Dim vDsArquivo As String
        Dim i As Int16
        Dim vListaArquivos() As String
        Dim tabMsgErro() As typMsgErroAtualiza


        ' Used by CarregaArquivo. Unlike MontaListaArquivos, this raises numbered errors when the
        ' zip is missing or an entry cannot be opened or closed. It also marks pending updates and
        ' removes entries with errors after sorting.
        vNomeArquivo = ""

        vDsObservacao = ""
        vDsArquivo = ""

        On Error Resume Next
        ReDim tabMsgErro(0)

        ' apaga os arquivos que tenham sobrado de alguma outra tentativa de atualizacao
        Call Kill(funGetCaminhoArquivos() & "CP_" & glbUFPrefeitura & "*.dad")
        Call Kill(funGetCaminhoArquivos() & "*.expdad")

        On Error GoTo LErro

        ' Verifica se o arquivo De atualização realmente existe
        If VB6Methods.Dir6(funGetCaminhoArquivos() & "AtualizaPRONIMCP.zip", FileAttribute.Normal) = "" Then
            On Error GoTo LErro
            ' Raising here sends control to LErro, and funTrataException then decides whether to
            ' retry.
            Err.Raise(9991, ERROR_SOURCE, "Arquivo " & funGetCaminhoArquivos() & "AtualizaPRONIMCP.zip não localizado.")
        Else
            ' Verifica se o arquivo está sendo utilizado por outro sistema
            Call subVerificaArquivoEmUso()
        End If

        Call glfArquivoPrincipalZip.Abre(funGetCaminhoArquivos() & "AtualizaPRONIMCP.zip", enuModoAberturaZip.lfModoLeitura)
        vListaArquivos = glfArquivoPrincipalZip.Lista()

        For i = 0 To VB6ArrayMethods.UBound6(vListaArquivos, 1)

            ' Passes True to funArquivoValido, the flag MontaListaArquivos passes as False.
            If funArquivoValido(vListaArquivos(i), True) AndAlso funCaminhoDentroDaPasta(vListaArquivos(i)) Then

                Call glfArquivoPrincipalZip.Extrai(vListaArquivos(i), funGetCaminhoArquivos() & vListaArquivos(i))

                vNomeArquivo = vListaArquivos(i)

                If Not funAbreArquivoCompactado(vNomeArquivo, vDtInicial, vDtFinal, vDsObservacao, vDsArquivo) Then
                    On Error Resume Next
                    Call funFechaArquivoCompactado()
                    On Error GoTo LErro
                    Err.Raise(9997, ERROR_SOURCE, "Não foi possível abrir o arquivo " & vNomeArquivo & ".")
                End If

                If (glbExercicio >= 2016 And Year(vDtInicial) = glbExercicio And Year(vDtFinal) = glbExercicio) Or _
                   (glbExercicio < 2016 And Year(vDtInicial) < 2016 And Year(vDtFinal) < 2016) Then
                    ' Pending updates are recorded only from exercise 2016 on, once the year
                    ' filter above has accepted the archive.
                    If glbExercicio >= 2016 Then
                        subDefineAtualizacaoPendente(vListaArquivos(i), vDtInicial, vDtFinal)
                    End If

                    glfArquivos.Insert()

                    glfArquivos.FieldByName("dtInicial").AsDate = vDtInicial
                    glfArquivos.FieldByName("dtFinal").AsDate = vDtFinal

                    glfArquivos.FieldByName("nmArquivo").AsString = vNomeArquivo
                    glfArquivos.FieldByName("dsObservacao").AsString = vDsObservacao
                    glfArquivos.FieldByName("dsArquivo").AsString = vDsArquivo
                End If

                If Not funFechaArquivoCompactado() Then
                    On Error GoTo LErro
                    Err.Raise(9998, ERROR_SOURCE, "Não foi possível fechar o arquivo " & vNomeArquivo & ".")
                End If


            End If

        Next i

        If glfArquivos.Count > 0 Then

            glfArquivos.OrderBy("nmArquivo")

        End If

        ' Runs after sorting and while the main zip is still open.
        Call subExcluiAtzComErro()

        Call glfArquivoPrincipalZip.Fecha()
        glfArquivoPrincipalZip = Nothing

        Exit Sub

LErro:
        Call glfArquivoPrincipalZip.Fecha()
        glfArquivoPrincipalZip = Nothing

        ' When funTrataException returns 0, Resume re-executes the statement that raised the
        ' error; any other result ends the sub.
        If funTrataException(Err, tabMsgErro, Nothing) = 0 Then Resume

    End Sub

    ' Abre o arquivo compactado (em disco) com o arquivo que deverá ser atualizado posteriormente.
    Private Function funAbreArquivoCompactado( _
        ByVal parNomeArquivo As String, _
        ByRef pardtInicial As Date, _
        ByRef pardtFinal As Date, _
        ByRef pardsObservacao As String, _
        ByRef parDsArquivo As String _
    ) As Boolean

        ' Validates one extracted archive and, when it is valid, leaves glfArquivoZip open for the
        ' caller to read and then close. The function returns only True; every failed check raises
        ' an error numbered from 9991 to 9995 to the caller's handler instead of returning False.
        Dim EntradaVersao As Object
        Dim NomArchive As String

        EntradaVersao = Nothing
        NomArchive = ""

        ' apaga os arquivos que tenham sobrado de alguma outra tentativa de atualizacao
        If VB6Methods.Dir6(funGetCaminhoArquivos() & "*.expdad", FileAttribute.Normal) <> "" Then
            Call Kill(funGetCaminhoArquivos() & "*.expdad")
        End If

        NomArchive = funGetCaminhoArquivos() & parNomeArquivo
        If VB6Methods.Dir6(NomArchive, FileAttribute.Normal) = "" Then
            Err.Raise(9991, ERROR_SOURCE, "Arquivo " & parNomeArquivo & " não encontrado no diretório " & funGetCaminhoArquivos() & ".")
        End If

        ' Faz a validação da Assinatura MD5 do Arquivo
        If Not New SULibrary.clsSeguranca().ValidaAssinaturaMD5Arquivo(NomArchive) Then
            Err.Raise(9992, ERROR_SOURCE, "A assinatura do arquivo é inválida.")
        End If

        ' The zip comment is a semicolon-separated list. Position 0 is the state, 1 the version, 2
        ' the accounting mask, 3 the revenue mask and 4 the expense mask. Positions 5 and 6 are
        ' the start and end dates, 8 is the file description, 9 the observation and 10 a fixed
        ' marker; position 7 is not read here.
        Call glfArquivoZip.Abre(NomArchive, enuModoAberturaZip.lfModoLeitura)

        ' tem que verificar se o arquivo é do estado selecionado, se é válido e se não é
        ' menor que o existente atualmente no banco.
        EntradaVersao = VB6Methods.Split6(glfArquivoZip.Comentario, ";", -1, CompareMethod.Binary)

        ' Não permite Atualizar se o Estado do Arquivo for Diferente do Banco de Dados
        If EntradaVersao(0) <> glbUFPrefeitura Then
            ' The state code in position 0 must equal glbUFPrefeitura exactly. Any other value
            ' raises 9993 while the zip is still open, so the caller's handler must close it.
            Err.Raise(9993, ERROR_SOURCE, "Este arquivo pertence ao estado de " & EntradaVersao(0) & _
                                          ". Não pode ser atualizado nesta base de " & glbUFPrefeitura & ".")
        End If

        ' Não permite Atualizar se a versão do arquivo for maior que a versão do banco de dados
        If EntradaVersao(1) > glfVersaoCPE Then
            ' An archive newer than the database is refused. For example, archive version 12
            ' against glfVersaoCPE 11 raises 9994, while equal or lower versions pass.
            Err.Raise(9994, ERROR_SOURCE, "A versão do arquivo que está sendo importado( " & EntradaVersao(1) & _
                                          ")  é maior que a versão do banco de dados. Atualize a versão do sistema(" & _
                                          glfVersaoCPE & ").")
        End If

        ' Exige que o usuario Utilize o Arquivo AtualizaPRONIMCP.Zip Original
        ' Posição 10 da Concatenação
        If EntradaVersao(10) <> "09852017353" Then
            ' Position 10 must match this literal exactly, character for character; any difference
            ' raises 9995.
            Err.Raise(9995, ERROR_SOURCE, "O arquivo AtualizaPRONIMCP.zip está corrompido e por esse motivo não poderá " & _
                                          "ser importado.")
        End If

        ' Máscaras dos Níveis
        glfMascaraNiveisContasContabeis = EntradaVersao(2)
        ' The de-para mask is taken from position 2, the same position as the accounting-account
        ' mask.
        glfMascaraaNiveisDeParaCC = EntradaVersao(2)
        glfMascaraNiveisReceita = EntradaVersao(3)
        glfMascaraNiveisDespesa = EntradaVersao(4)

        ' Dates and texts are returned through ByRef parameters. The dates come from comment text
        ' converted late-bound to Date.
        pardtInicial = EntradaVersao(5)
        pardtFinal = EntradaVersao(6)
        parDsArquivo = EntradaVersao(8)
        pardsObservacao = EntradaVersao(9)

        ' chegou aqui, o arquivo está válido.
        funAbreArquivoCompactado = True

    End Function

    ''' <summary>
    ''' Returns True whenever Fecha returns; a failure inside Fecha surfaces as a raised error, not
    ''' as False.
    ''' </summary>
    Private Function funFechaArquivoCompactado() As Boolean

        Call glfArquivoZip.Fecha()
        funFechaArquivoCompactado = True

    End Function

    Private Sub subVersaoSistema()

        ' Reads nrVersaoSistema from the first row of ParametrosMovimento. glfVersaoCPE stays 0
        ' when the recordset is not created or has no rows.
        Dim vSql As String
        Dim vRsTmp As DAORecordset

        vSql = "SELECT * FROM ParametrosMovimento"
        glfVersaoCPE = 0


        ' Not applied to the result equals 0 only when the result is True or -1, so the row is
        ' read only in that case.
        If (Not supCreateRecordset(vSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.lgForwardOnly, glbPlataforma, vRsTmp)) = 0 Then

            If Not vRsTmp.EOF Then
                glfVersaoCPE = vRsTmp("nrVersaoSistema").Value
            End If

            ' The recordset is closed only inside this branch, because it was created only there.
            vRsTmp.Close()

        End If

    End Sub


    ''' <summary>
    ''' Opens the chosen archive, loads its import data and closes it again, which also refreshes
    ''' the masks. The return type is left implicit, so it returns an Object holding True, or False
    ''' after the final cleanup.
    ''' </summary>
    Private Function funCarregaListaDoArquivo(ByVal parNomeArquivo As String)

        Dim pardtInicial As Date, pardtFinal As Date

        Dim vNomeArquivo As String
        Dim vDsObservacaoAC As String
        Dim vDsArquivoAC As String

        Dim tabMsgErro() As typMsgErroAtualiza

        vNomeArquivo = parNomeArquivo

        vDsObservacaoAC = ""
        vDsArquivoAC = ""
        funCarregaListaDoArquivo = True


        ReDim tabMsgErro(0)
        On Error Resume Next

        ' apaga os arquivos que tenham sobrado de alguma outra tentativa de atualizacao
        Call Kill(funGetCaminhoArquivos() & "*.expdad")

        On Error GoTo L1

        If Not glfForm Is Nothing Then
            ' Called only when a form was given to CarregaArquivo, so the window can repaint
            ' before the archive is opened.
            sugProcessaEventos()
        End If


        ' Versão Ativos
        If Not funAbreArquivoCompactado(vNomeArquivo, pardtInicial, pardtFinal, vDsObservacaoAC, vDsArquivoAC) Then
            On Error Resume Next
            Call funFechaArquivoCompactado()
            ' Switching to On Error GoTo 0 before raising sends error 9997 to the caller instead
            ' of to L1.
            On Error GoTo 0
            'Aqui estamos gerando esse erro pq é implicita essa falta de info nessa situaçao
            Err.Raise(9997, ERROR_SOURCE, "Não foi possível abrir o arquivo " & vNomeArquivo & ".")
        End If

        ' The import data must be read while the archive is still open, before
        ' funFechaArquivoCompactado runs.
        If Not funGetDadosImportacao() Then
            GoTo L1
        End If

        If Not funFechaArquivoCompactado() Then
            GoTo L1
        End If


        ' Deleting the temporary .expdad files is best-effort, and an error here does not change
        ' the True result.
        On Error Resume Next
        ' apaga os arquivos temporários de dados.
        Call Kill(funGetCaminhoArquivos() & "*.expdad")

        Exit Function

L1:
        ' When funTrataException returns 0, temporary files are removed and the zip is closed.
        ' Resume then re-executes the failing statement.
        If funTrataException(Err, tabMsgErro, Nothing) = 0 Then
            On Error Resume Next

            If VB6Methods.Dir6(funGetCaminhoArquivos() & "*.expdad", FileAttribute.Normal) <> "" Then
                Call Kill(funGetCaminhoArquivos() & "*.expdad")
            End If

            Call funFechaArquivoCompactado()
            Resume
        End If

        ' Otherwise, the cleanup runs with errors ignored, and the function reports False to
        ' SetArquivoByIndex.
        On Error Resume Next

        If VB6Methods.Dir6(funGetCaminhoArquivos() & "*.expdad", FileAttribute.Normal) <> "" Then
            Call Kill(funGetCaminhoArquivos() & "*.expdad")
        End If

        Call funFechaArquivoCompactado()

        funCarregaListaDoArquivo = False

    End Function

End Class
