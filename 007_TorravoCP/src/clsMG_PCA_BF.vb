' Produces the BF output of the Anexo 13 for one management unit and month range: a PDF through
' clsLei4320Anexo13 for exercises before 2016, or a semicolon-separated BF.CSV from 2016 on. It
' also returns the Anexo 13 rows as an ADODB recordset and drives a 2021 PDF report from a filter
' container. The CSV path runs in a fixed order: generate the Anexo 13 into the shared
' glfContainerAnx13PCA, rebuild the ingressos and dispêndios mapping tables, open file number 1,
' total the values, write register 10 then register 20, and close the file. Each register looks up
' every mapping key in glfContainerAnx13PCA and writes the values in mapping order, ending with a
' total column. Which year lines are written depends on glbExercicio and on whether a base for the
' previous year was found.
Imports SULibrary
Imports ADODB
Imports System.Runtime.InteropServices
Imports SUControls.clsSUFuncoesControles
Imports GARMETIX.Financeira.Dominio
Imports VB6 = Microsoft.VisualBasic
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

''' <summary>
''' Exposed to COM under the ProgId CPRel.clsMG_PCA_BF; the fields below keep their values from one
''' call to the next, so results of one generation can carry into the next.
''' </summary>
<ProgId("CPRel.clsMG_PCA_BF"), VBLibrary.VB6Annotation(GlobalClass:=True), VBLibrary.VB6Object("CPRel.clsMG_PCA_BF")>
Public Class clsMG_PCA_BF

#Region " Declaração de variáveis " ' ###############################################################################

    Private glfCaminhoArquivoComNome As String = ""
    ''' <summary>
    ''' Set by GerarArquivo and read only by GerarArquivoPDF, so the PDF path relies on GerarArquivo
    ''' having stored the INI path first.
    ''' </summary>
    Private glfArquivoINI As String = ""
    ''' <summary>
    ''' Created, used and released inside a single GerarArquivoPDF call; it holds nothing between
    ''' calls.
    ''' </summary>
    Private glfAnexo13 As clsLei4320Anexo13
    ''' <summary>
    ''' Built by InitContainer and released by DestroyContainer, both within RecordSetAnexo13.
    ''' </summary>
    Private glfContainer As clsContainer
    ''' <summary>
    ''' Ordered keys (cdGrupo, cdSubGrupo, optional cdCategoriaFuncao); the row order fixes the
    ''' column order of register 10. The table is rebuilt on every CSV generation.
    ''' </summary>
    Private glfContainerIngressosBF As New clsContainer
    ''' <summary>
    ''' Same role as the ingressos table, but for register 20.
    ''' </summary>
    Private glfContainerDispendiosBF As New clsContainer
    ''' <summary>
    ''' Filled through subTotalizaIngressosDispendios. ExAtual goes in the last column of the
    ''' current-year line and ExAnterior in the last column of the previous-year line; the
    ''' dispêndios pair does the same for register 20.
    ''' </summary>
    Private glfTotalIngressosExAtual As Decimal
    Private glfTotalIngressosExAnterior As Decimal
    Private glfTotalDispendiosExAtual As Decimal
    Private glfTotalDispendiosExAnterior As Decimal
    ''' <summary>
    ''' Set to True by subGeraAnexo13 when a base for the year before glbDtMovimento exists. Before
    ''' 2017 it decides whether each register also gets a previous-year line.
    ''' </summary>
    Private glfExisteBaseAnterior As Boolean
    Private objIAGlobals As New clsIAGlobals

#End Region

#Region " Proriedades e Métodos " ' #################################################################################

    ''' <summary>
    ''' Defines the column, line, value, account-level and description layout that RecordSetAnexo13
    ''' loads the Anexo 13 rows into. DeleteAll leaves it with those fields and no data.
    ''' </summary>
    Private Sub InitContainer()
        glfContainer = New clsContainer
        glfContainer.AddField("nrColuna", enuContainerDataType.conTexto)
        glfContainer.AddField("nrLinha", enuContainerDataType.conTexto)
        glfContainer.AddField("vlValor", enuContainerDataType.conMoeda)
        glfContainer.AddField("cdNivelContabil", enuContainerDataType.conTexto)
        glfContainer.AddField("dsConta", enuContainerDataType.conTexto)

        glfContainer.DeleteAll()
    End Sub

    Private Sub DestroyContainer()
        glfContainer = Nothing
    End Sub

    Public Function InitDatabase(ByVal parINI As String)
        Call objIAGlobals.InitDatabaseGlobal(parINI, False, CType(0, enumSistema), True)
    End Function

    ''' <summary>
    ''' The string parExercicio is converted to a number for the comparison: "2016" or later gives
    ''' BF.CSV, and "2015" or earlier gives the PDF. The month strings are converted to Int16 at the
    ''' call, so a non-numeric month raises here, outside the generators' Try blocks. The result is
    ''' True only when the chosen generator reports success.
    ''' </summary>
    Public Function GerarArquivo(ByVal parExercicio As String, ByVal parINI As String, ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parCdUG As Integer, ByVal parCaminho As String) As Boolean
        glfArquivoINI = parINI
        ' This choice uses parExercicio, while the register layout inside the CSV is chosen by the
        ' global glbExercicio.
        If parExercicio >= 2016 Then
            If Not (GerarArquivoCSV(parMesInicial, parMesFinal, parCdUG, parCaminho)) Then
                Exit Function
            End If
        Else
            If Not (GerarArquivoPDF(parMesInicial, parMesFinal, parCdUG, parCaminho)) Then
                Exit Function
            End If
        End If
        GerarArquivo = True
    End Function

    ''' <summary>
    ''' Hands the whole PDF to clsLei4320Anexo13, using the INI path stored by GerarArquivo. Any
    ''' exception shows a message and leaves the result False.
    ''' </summary>
    Private Function GerarArquivoPDF(ByVal parMesInicial As Int16, ByVal parMesFinal As Int16, ByVal parCdUG As Integer, ByVal parCaminho As String) As Boolean
        Try
            glfAnexo13 = New clsLei4320Anexo13
            glfAnexo13.InitDatabase(glfArquivoINI)
            glfAnexo13.subGeraBalancoFinanceiro(parCdUG, parMesInicial, parMesFinal, parCaminho)
            glfAnexo13 = Nothing
            GerarArquivoPDF = True

        Catch ex As Exception
            Call supSMsgBox("Erro ao gerar arquivo BF.PDF", MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' The order matters. subGeraAnexo13 supplies glfContainerAnx13PCA, which the totals and both
    ''' register writers read, and the mapping tables must exist before the registers are written. A
    ''' failed Anexo 13 generation ends with False, and an exception shows a message and also
    ''' returns False.
    ''' </summary>
    Private Function GerarArquivoCSV(ByVal parMesInicial As Int16, ByVal parMesFinal As Int16, ByVal parCdUG As Integer, ByVal parCaminho As String) As Boolean
        Try

            VB6Methods.CDate6("01/" & parMesInicial & "/" & glbExercicio)
            fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & parMesFinal & "/" & glbExercicio))

            If Not subGeraAnexo13(parCdUG, parMesInicial, parMesFinal, enuAnexosTipoGeracao.eGeracaoPDF) Then Exit Function

            subMapeiaArquivoBF()

            If Not funGerarArquivo(parCaminho) Then Exit Function
            ' The shared Anexo 13 container is released only on this success path; an earlier exit
            ' or exception leaves it as it was.
            glfContainerAnx13PCA = Nothing
            Return True
        Catch ex As Exception
            Call supSMsgBox("Erro ao gerar arquivo BF.CSV", MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Looks for the base directory of the year before glbDtMovimento; for example, a 2017 movement
    ''' date looks up 2016. When it is found, fugGeraAnexo13_IA is asked to include the previous
    ''' base and annex. The result stays True unless that generation fails.
    ''' </summary>
    Private Function subGeraAnexo13(ByVal parUG As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16, ByVal parTipoGeracao As enuAnexosTipoGeracao) As Boolean

        Dim vrlBaseAnterior, vrlAnexoAnterior As Boolean
        Dim pahtBaseAnterior As String = ""
        Dim PrefeituraBaseAnterior As String = ""
        subGeraAnexo13 = True
        ' Subtracts one from the movement year and narrows the result to Short for the directory
        ' lookup.
        If fugBuscaCaminhoDiretorioBases(CShort(Val(Year(glbDtMovimento) - 1)), PrefeituraBaseAnterior, pahtBaseAnterior, "") Then
            vrlBaseAnterior = True
            vrlAnexoAnterior = True
            glfExisteBaseAnterior = vrlBaseAnterior
        End If

        If Not fugGeraAnexo13_IA(parUG, parMesInicial, parMesFinal, False, parTipoGeracao, vrlBaseAnterior, vrlAnexoAnterior, "") Then
            subGeraAnexo13 = False

        End If
    End Function

    ''' <summary>
    ''' Both tables must be rebuilt before funGerarArquivo, because their rows decide which Anexo 13
    ''' values land in which CSV column.
    ''' </summary>
    Private Sub subMapeiaArquivoBF()

        ' Mapeia quais serão as contas utilizadas para o arquivo do BF
        'Data de criação: 03/04/2017


        subMapeiaArquivoIngressosBF()

        subMapeiaArquivoDispendiosBF()

    End Sub

    ''' <summary>
    ''' Works on file number 1, the number used by sugAbreArquivo, the register writers and
    ''' sugFechaArquivo. Totals are computed before the registers because each register's last
    ''' column is a total. Register 10 always precedes register 20 in the file.
    ''' </summary>
    Private Function funGerarArquivo(ByVal parCaminho As String)

        If Not funAbreArquivo(parCaminho) Then Exit Function

        subTotalizaIngressosDispendios()

        subGeraRegistro10()

        subGeraRegistro20()

        Call subFechaArquivo()

        Return True

    End Function


    ''' <summary>
    ''' Opens BF.CSV under parCaminho as file number 1. An exception shows a message, and True is
    ''' not returned.
    ''' </summary>
    Private Function funAbreArquivo(ByVal parCaminho As String)
        Try

            Call sugAbreArquivo("\BF.CSV", 1, parCaminho, True)
            Return True
        Catch ex As Exception
            Call supSMsgBox("Não foi possível abrir o arquivo BF.CSV", MsgBoxStyle.Exclamation)
        End Try

    End Function

    Private Sub subFechaArquivo()

        Call sugFechaArquivo(1)

    End Sub

    ''' <summary>
    ''' The four fields passed here are the ones subGeraRegistro10 and subGeraRegistro20 later write
    ''' into their last column.
    ''' </summary>
    Private Sub subTotalizaIngressosDispendios()

        'Data de criação: 08/03/2016
        'Necessário todos os valores somados para facilitar a escrita dos Registro 10 e registro 20

        Call sugTotalAnexo13(glfContainerAnx13PCA, glfTotalIngressosExAtual, glfTotalIngressosExAnterior, glfTotalDispendiosExAtual, glfTotalDispendiosExAnterior)

    End Sub

    ''' <summary>
    ''' Builds register 10 in a 16-slot array. Indexes 0 to 14 come from the 15 ingressos mapping
    ''' rows in order, and index 15 is overwritten with the total. The mapping must keep at most 16
    ''' rows: a 16th row would be hidden by the total, and a 17th would run past the array.
    ''' </summary>
    Private Sub subGeraRegistro10()


        Dim vlrListaAtual(15) As String
        Dim vlrListaAnterior(15) As String

        Dim vlrFiltroContainer As String = ""
        Dim I As Int16 = 0

        glfContainerIngressosBF.MoveFirst()

        While Not glfContainerIngressosBF.EOF

            ' Example: the key 10/10/4.5.1.1.0.00.00.00.00.00 gives "cdGrupo = 10 AND cdSubGrupo =
            ' 10" plus a cdCategoriaFuncao comparison passed through funSQLAjustaString. A key
            ' with a blank category matches on group and subgroup alone.
            vlrFiltroContainer = "cdGrupo = " & glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger & " AND cdSubGrupo = " & glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger
            If Trim(glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString) <> "" Then
                vlrFiltroContainer = vlrFiltroContainer & " AND cdCategoriaFuncao = " & funSQLAjustaString(glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString)

            End If

            ' A matching row supplies both the current and the previous value. Without a match,
            ' both columns are written as zero, so later columns never shift. The format gives two
            ' decimals, no grouping and at least one integer digit: 1234.5 becomes 1234, the
            ' decimal mark, then 50.
            If glfContainerAnx13PCA.LocateWhere(vlrFiltroContainer, True) Then
                vlrListaAtual(I) = VB6Methods.Format6(glfContainerAnx13PCA.FieldByName("valorAtual").AsCurrency, "##########0.00", 0, 0)
                vlrListaAnterior(I) = VB6Methods.Format6(glfContainerAnx13PCA.FieldByName("valorAnterior").AsCurrency, "##########0.00", 0, 0)
            Else
                vlrListaAtual(I) = VB6Methods.Format6(0, "##########0.00", 0, 0)
                vlrListaAnterior(I) = VB6Methods.Format6(0, "##########0.00", 0, 0)
            End If

            I += 1

            glfContainerIngressosBF.MoveNext()

        End While

        vlrListaAtual(VB6ArrayMethods.UBound6(vlrListaAtual, 1)) = VB6Methods.Format6(glfTotalIngressosExAtual, "##########0.00", 0, 0)
        vlrListaAnterior(VB6ArrayMethods.UBound6(vlrListaAtual, 1)) = VB6Methods.Format6(glfTotalIngressosExAnterior, "##########0.00", 0, 0)

        ' Before 2017, each line carries a marker, 1 for the current year and 2 for the previous
        ' year, and the line marked 2 appears only when glfExisteBaseAnterior is set. From 2017
        ' on, only current values are written, with no marker: "10;" followed by the 15 mapped
        ' values and the total, 17 fields in all.
        If glbExercicio < 2017 Then
            VB6FileMethods.FilePrintLine6(1, "10;1;" & Join(vlrListaAtual, ";"))
            If glfExisteBaseAnterior Then
                VB6FileMethods.FilePrintLine6(1, "10;2;" & Join(vlrListaAnterior, ";"))
            End If
        Else
            VB6FileMethods.FilePrintLine6(1, "10;" & Join(vlrListaAtual, ";"))
        End If

    End Sub

    ''' <summary>
    ''' Same layout as register 10, but driven by glfContainerDispendiosBF and closed with the
    ''' dispêndios totals. The 15 mapping rows fill indexes 0 to 14, and the total fills index 15.
    ''' </summary>
    Private Sub subGeraRegistro20()

        Dim vlrListaAtual(15) As String
        Dim vlrListaAnterior(15) As String

        Dim vlrFiltroContainer As String = ""
        Dim I As Int16 = 0

        glfContainerDispendiosBF.MoveFirst()

        While Not glfContainerDispendiosBF.EOF

            vlrFiltroContainer = "cdGrupo = " & glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger & " AND cdSubGrupo = " & glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger
            If Trim(glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString) <> "" Then
                vlrFiltroContainer = vlrFiltroContainer & " AND cdCategoriaFuncao = " & funSQLAjustaString(glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString)

            End If

            If glfContainerAnx13PCA.LocateWhere(vlrFiltroContainer, True) Then
                vlrListaAtual(I) = VB6Methods.Format6(glfContainerAnx13PCA.FieldByName("valorAtual").AsCurrency, "##########0.00", 0, 0)
                vlrListaAnterior(I) = VB6Methods.Format6(glfContainerAnx13PCA.FieldByName("valorAnterior").AsCurrency, "##########0.00", 0, 0)
            Else
                vlrListaAtual(I) = VB6Methods.Format6(0, "##########0.00", 0, 0)
                vlrListaAnterior(I) = VB6Methods.Format6(0, "##########0.00", 0, 0)
            End If
            I += 1
            glfContainerDispendiosBF.MoveNext()

        End While

        vlrListaAtual(VB6ArrayMethods.UBound6(vlrListaAtual, 1)) = VB6Methods.Format6(glfTotalDispendiosExAtual, "##########0.00", 0, 0)
        vlrListaAnterior(VB6ArrayMethods.UBound6(vlrListaAnterior, 1)) = VB6Methods.Format6(glfTotalDispendiosExAnterior, "##########0.00", 0, 0)

        ' Uses the same year and previous-base conditions as register 10, so both registers always
        ' get the same number of lines.
        If glbExercicio < 2017 Then
            VB6FileMethods.FilePrintLine6(1, "20;1;" & Join(vlrListaAtual, ";"))
            If glfExisteBaseAnterior Then
                VB6FileMethods.FilePrintLine6(1, "20;2;" & Join(vlrListaAnterior, ";"))
            End If
        Else
            VB6FileMethods.FilePrintLine6(1, "20;" & Join(vlrListaAtual, ";"))
        End If

    End Sub

    ''' <summary>
    ''' Runs the Anexo 13 in XML mode and converts its rows, copied into glfContainer, into an ADODB
    ''' Recordset. The result is Nothing when the generation fails or glfContainerAnx13PCA has no
    ''' fields. glfContainer is released on both the success and the failure return.
    ''' </summary>
    Public Function RecordSetAnexo13(ByVal parUG As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16) As Recordset
        'Data de criação: Novembro 2014
        Dim vlcontainerToRecordset As New clsContainerToADORecordSet

        Call InitContainer()
        If subGeraAnexo13(parUG, parMesInicial, parMesFinal, enuAnexosTipoGeracao.eGeracaoXML) Then
            If glfContainerAnx13PCA.FieldCount > 0 Then
                glfContainer.LoadFromContainer(glfContainerAnx13PCA, "", False)
                ' When the source container reports EOF after the copy, a blank row is inserted
                ' into glfContainer before conversion.
                If glfContainerAnx13PCA.EOF Then
                    glfContainer.Insert()
                End If

                RecordSetAnexo13 = vlcontainerToRecordset.Convert(glfContainer, False)


            End If
        End If
        vlcontainerToRecordset = Nothing
        Call DestroyContainer()

    End Function

    Private Sub subMapeiaArquivoIngressosBF()
        ' Mapeia quais serão as contas utilizadas para o arquivo de Ingressos do BF
        'Data de criação: 03/04/2017

        glfContainerIngressosBF.DeleteAll()

        glfContainerIngressosBF.AddField("cdGrupo", enuContainerDataType.conNumero)
        glfContainerIngressosBF.AddField("cdSubGrupo", enuContainerDataType.conNumero)
        glfContainerIngressosBF.AddField("cdCategoriaFuncao", enuContainerDataType.conTexto)
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 1
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 2
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 1
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 4
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 1
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 5
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 1
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 6
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 1
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 8
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 1
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 9
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 10
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 10
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = "4.5.1.1.0.00.00.00.00.00"
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 10
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 10
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = "4.5.1.2.0.00.00.00.00.00"
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 10
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 10
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = "4.5.1.3.0.00.00.00.00.00"
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 30
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 40
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 30
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 45
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 30
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 50
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 30
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 55
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 95
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 95
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerIngressosBF.Insert()

        ' The 0/0 key is the fifteenth row and is looked up like the others. If no Anexo 13 row
        ' has that key, index 14 is written as zero.
        glfContainerIngressosBF.FieldByName("cdGrupo").AsInteger = 0
        glfContainerIngressosBF.FieldByName("cdSubGrupo").AsInteger = 0
        glfContainerIngressosBF.FieldByName("cdCategoriaFuncao").AsString = ""

    End Sub

    Private Sub subMapeiaArquivoDispendiosBF()
        ' Mapeia quais serão as contas utilizadas para o arquivo de Dispêndios do BF
        'Data de criação: 03/04/2017
        glfContainerDispendiosBF.DeleteAll()

        glfContainerDispendiosBF.AddField("cdGrupo", enuContainerDataType.conNumero)
        glfContainerDispendiosBF.AddField("cdSubGrupo", enuContainerDataType.conNumero)
        glfContainerDispendiosBF.AddField("cdCategoriaFuncao", enuContainerDataType.conTexto)
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 5
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 20
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 5
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 22
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 5
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 23
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 5
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 24
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 5
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 26
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 5
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 27
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 20
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 20
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = "3.5.1.1.0.00.00.00.00.00"
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 20
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 20
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = "3.5.1.2.0.00.00.00.00.00"
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 20
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 20
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = "3.5.1.3.0.00.00.00.00.00"
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 65
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 70
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 65
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 75
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 65
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 80
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 65
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 85
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 125
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 125
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""
        glfContainerDispendiosBF.Insert()

        glfContainerDispendiosBF.FieldByName("cdGrupo").AsInteger = 0
        glfContainerDispendiosBF.FieldByName("cdSubGrupo").AsInteger = 0
        glfContainerDispendiosBF.FieldByName("cdCategoriaFuncao").AsString = ""


    End Sub

    ''' <summary>
    ''' Sets the global glbSistema to TORRAVO_IA, which stays in effect after the call. The filter
    ''' container must supply cdUG, caminhoPdf, diretorioExecutavel, mesInicial, mesFinal,
    ''' ufPrefeitura, estado and exercicio. A non-numeric month makes CShort throw, and the catch
    ''' returns False. Unlike the BF.CSV and BF.PDF paths, failures here show no message.
    ''' </summary>
    Public Function GerarRelatorioBalancoFinanceiroPdf2021(ByVal parFiltro As clsContainer) As Boolean
        Try
            glbSistema = enumSistema.TORRAVO_IA
            Dim Base2020Existe As Boolean = False
            Dim pahtBaseAnterior As String = String.Empty
            Dim prefeituraBase As String = String.Empty
            ' The year checked follows the movement date, not a fixed year: a 2021 date looks for
            ' the 2020 base, and a 2022 date for the 2021 base.
            If fugBuscaCaminhoDiretorioBases(CShort(Val(Year(VariaveisGlobais.glbDtMovimento) - 1)), prefeituraBase, pahtBaseAnterior, String.Empty) Then

                Base2020Existe = True

            End If

            ' The previous-base flag becomes parConsideraValorAnualAnoAnterior, ufPrefeitura feeds
            ' parPrefeitura, the numeric exercicio is passed as a string, and expenses are grouped
            ' by destination.
            If Not modAnexo13.GerarRelatorioBalancoFinanceiroPdf2021(New RelAnexo13MGDto() With {
                    .parUG = parFiltro.FieldByName("cdUG").AsString,
                    .parCaminhoPdf = parFiltro.FieldByName("caminhoPdf").AsString,
                    .parCaminhoExecutavel = parFiltro.FieldByName("diretorioExecutavel").AsString,
                    .parMesInicial = CShort(parFiltro.FieldByName("mesInicial").AsString),
                    .parMesFinal = CShort(parFiltro.FieldByName("mesFinal").AsString),
                    .parPrefeitura = parFiltro.FieldByName("ufPrefeitura").AsString,
                    .parEstado = parFiltro.FieldByName("estado").AsString,
                    .parExercicio = CStr(parFiltro.FieldByName("exercicio").AsInteger),
                    .parConsideraValorAnualAnoAnterior = Base2020Existe,
                    .parAgrupamento = enuAgrupaDespesa.AgrupaDestinacao
            }) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
