' Reads a fixed-width text file of death records, finds the matching employees in every company
' database and shows them in a report. The chosen path is split and checked, and each line yields
' a CPF and a death date into a list. The CPFs are then queried in batches against each company
' returned by the DAO, and the rows found are copied into a container that feeds the report. The
' list, the container and the report path are fields shared between these steps. The clear action
' resets them, and it also runs after each generation, so Form_Load must run first to create them.
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary

''' --------------------------------------------------------------------------------------------------------------------
''' <summary>
'''     Relação de Óbitos
''' </summary>
''' ---------------------------------------------------------------------------------------------------------------------
Public Class clrRelacaoObitos
    Inherits SULibrary.SUControlador

#Region " Variáveis "

    ''' <summary>
    ''' Report template path, set when the container is filled and read when the report is shown;
    ''' emptied by the clear action.
    ''' </summary>
    Private glfCaminhoRelatorio As String
    ''' <summary>
    ''' Records read from the file, one per line, holding only the CPF and death date until they are
    ''' matched against the databases.
    ''' </summary>
    Private glfListaRelacoesObitoArquivo As List(Of RelacaoObito)
    ''' <summary>
    ''' Report rows, one per employee found; its count decides whether a report is shown at all.
    ''' </summary>
    Private glfContainerDadosRel As clsContainer
    Private glfDAORelacaoObito As RelacaoObitoDAO

#End Region

#Region " Eventos "

    ''' <summary>
    ''' Creates the shared objects used by every later step, and keeps generation disabled until a
    ''' path has been typed or picked.
    ''' </summary>
    Public Sub Form_Load()
        ' Efetua a centralização do formulário na tela.
        supCentralizaForm(Form)

        glfListaRelacoesObitoArquivo = New List(Of RelacaoObito)()
        glfContainerDadosRel = New clsContainer()
        glfDAORelacaoObito = New RelacaoObitoDAO()

        sbbButtonBar.Buttons("Limpa").Enabled = True
        sbbButtonBar.Buttons("Gera").Enabled = False
    End Sub

    ''' <summary>
    ''' After generating, the form is always cleared, so a second run needs the file chosen again;
    ''' any error is shown as a message box instead of propagating.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Gera"
                    GerarRelatorio()
                    sbbButtonBar_Limpa()
            End Select
        Catch objError As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the path, reads the file into the record list and fills the report container;
    ''' returns False on any rejected input or error, often after clearing the field or showing a
    ''' message.
    ''' </summary>
    Private Function CarregaArquivo() As Boolean
        Try
            Dim posicao As Int16
            Dim magCaminho As String
            Dim magArquivo As String

            ' Both collections are emptied first so a failed or repeated load never mixes rows
            ' from an earlier file.
            glfListaRelacoesObitoArquivo.Clear()
            glfContainerDadosRel.DeleteAll()

            Select Case Trim(txtdsCaminho.Text)
                Case "" : Return False
            End Select

            'Validando o campo
            If Not supValidaCampo(txtdsCaminho) Then Return False

            If Not supCampoPreenchido(txtdsCaminho) Then Return False

            If Not txtdsCaminho.Text.Trim.ToUpper.Contains(".TXT") Then
                txtdsCaminho.Clear()
                Return False
            End If

            'Separa o diretório do nome do arquivo
            magCaminho = ""
            magArquivo = ""
            ' Scanning from the end, InStr from position p finds the first backslash at or after
            ' p, so the first hit is the last backslash: for C:\dados\obitos.txt the directory
            ' becomes C:\dados\ and the file name obitos.txt. With no backslash, or a trailing
            ' one, the name stays empty and the field is cleared below.
            For posicao = Len6(txtdsCaminho.Text) To 1 Step -1
                If InStr(posicao, txtdsCaminho.Text, "\", vbTextCompare) > 0 Then
                    magCaminho = Mid(txtdsCaminho.Text, 1, InStr(posicao, txtdsCaminho.Text, "\", vbTextCompare))
                    magArquivo = Mid(txtdsCaminho.Text, Len6(magCaminho) + 1, Len6(txtdsCaminho.Text))
                    Exit For
                End If
            Next posicao

            Select Case magArquivo
                Case "", ""
                    txtdsCaminho.Clear()
                    Return False
            End Select

            'Valida o caminho passado
            If Dir6(magCaminho, FileAttribute.Normal) = "" Then
                supSMsgBox("O caminho informado é inválido.", 48)
                supVoltaCampo(txtdsCaminho)
                Return False
            End If

            'Valida a existencia do arquivo
            If Not My.Computer.FileSystem.FileExists(txtdsCaminho.Text) Then
                supSMsgBox("O arquivo informado é inválido.", 48)
                supVoltaCampo(txtdsCaminho)
                Return False
            End If

            ' File number 1 is closed in the Finally block, which also runs on every early return.
            FileOpen6(1, txtdsCaminho.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            While Not EOF6(1)
                Dim aux As New RelacaoObito
                ' Each line is cut to 174 characters and trimmed; the CPF is then the 11
                ' characters from position 164 and the death date the 8 from position 156, later
                ' read as year, month, day by FormatarDataObito.
                Dim linha As String = Mid(FileLineInput6(1), 1, 174).Trim

                aux.Cpf = Mid(linha, 164, 11)
                aux.DataObito = Mid(linha, 156, 8).Trim

                glfListaRelacoesObitoArquivo.Add(aux)
            End While

            'Verifica se o arquivo possui dados no formato esperado
            If glfListaRelacoesObitoArquivo.Count = 0 OrElse glfListaRelacoesObitoArquivo.Item(0).Cpf = "" Then
                supSMsgBox("Não foi possível ler o arquivo informado. Verifique se ele se encontra no formato correto", 48)
                supVoltaCampo(txtdsCaminho)
                Return False
            End If

            MontarContainerRelatorioObito()

            Return True
        Catch objError As Exception
            supTrataErro(Err, Nothing)
            Return False
        Finally
            FileClose6(1)
        End Try
    End Function

    ''' <summary>
    ''' Queries every company database for the file CPFs and returns the employees found, with their
    ''' death dates attached. On an error the rows gathered so far are returned, and the Finally
    ''' block always reopens the company that was current on entry.
    ''' </summary>
    Private Function MontarRelacaoObito() As List(Of RelacaoObito)
        Dim codigoEmpresaAtual = glbCdEmpresa
        Dim resultados As New List(Of RelacaoObito)
        Try
            'Busca pelos Cpfs do arquivo
            Dim cpfs As List(Of String) = glfListaRelacoesObitoArquivo.Select(Function(x) x.Cpf.ToString).ToList
            Dim cpfsPorGrupo As List(Of List(Of String)) = DividirLista(cpfs)
            'Percorre todas as empresas, cumprindo a diretriz de buscar em todas as bases
            For Each empresa As Short In glfDAORelacaoObito.ObterEmpresas
                InstanciaProgressoAtualiza("Buscando empresa " & empresa, " ", "Relação de Óbito", "", 0)
                AbreDatabaseEmpresaSimplificado(empresa)

                ' Each batch is queried separately and its results appended, so the list
                ' accumulates matches from all batches of all companies.
                For Each cpfsGrupo In cpfsPorGrupo
                    resultados.AddRange(glfDAORelacaoObito.ObterLocalTrabalhoPorEmpresa(cpfsGrupo))
                Next
            Next

            ' Associa as datas de óbito
            glfListaRelacoesObitoArquivo.ForEach(Sub(obito) resultados.Where(Function(resultado) resultado.Cpf.PadLeft(11, "0"c).Equals(obito.Cpf)).ToList.ForEach(Sub(x) x.DataObito = obito.DataObito))
            Return resultados
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            AbreDatabaseEmpresa(codigoEmpresaAtual)
        End Try
        Return resultados
    End Function

    ''' <summary>
    ''' Splits the list into batches of at most 8000 items: 20000 CPFs give 8000, 8000 and 4000. A
    ''' list of 8000 or fewer, including an empty one, is returned as the single batch itself, not a
    ''' copy.
    ''' </summary>
    Private Function DividirLista(ByVal Resultados As List(Of String)) As List(Of List(Of String))
        Dim resultadosDivididos As New List(Of List(Of String))
        Dim tamanhoLote As Integer = 8000

        If Resultados.Count <= tamanhoLote Then
            resultadosDivididos.Add(Resultados)
            Return resultadosDivididos
        End If

        Dim indiceInicio As Integer = 0

        Do While indiceInicio < Resultados.Count
            ' The last batch takes only what remains; with exactly 16000 items the second pass
            ' takes the final 8000 here and the loop ends.
            If indiceInicio + tamanhoLote >= Resultados.Count Then
                Dim faltantes = Resultados.Count - indiceInicio
                resultadosDivididos.Add(Resultados.GetRange(indiceInicio, faltantes))
                Exit Do
            End If

            resultadosDivididos.Add(Resultados.GetRange(indiceInicio, tamanhoLote))
            indiceInicio += tamanhoLote
        Loop

        Return resultadosDivididos
    End Function

    ''' <summary>
    ''' Runs the database search under a progress window, copies each result into a container row
    ''' with CPF and dates as text, then locates the report template under the application folder.
    ''' </summary>
    Private Sub MontarContainerRelatorioObito()
        ' abre a tela de progresso
        InstanciaProgressoCria("Buscando por funcionários", 1, False, " ", " ", " ", " ", False)
        Dim relacaoObitos = MontarRelacaoObito()
        For Each obito In relacaoObitos
            ' adicionando os dados ao container
            glfContainerDadosRel.Insert()
            glfContainerDadosRel.Fields("Matricula").AsInteger = obito.Matricula
            glfContainerDadosRel.Fields("SqContrato").AsShort = obito.SqContrato
            ' CPF padded to 11 digits, as in the matching step.
            glfContainerDadosRel.Fields("Cpf").AsString = obito.Cpf.PadLeft(11, "0"c)
            glfContainerDadosRel.Fields("DataAdmissao").AsString = obito.DataAdmissao.ToString("dd/MM/yyyy")
            glfContainerDadosRel.Fields("DataObito").AsString = FormatarDataObito(obito.DataObito)
            glfContainerDadosRel.Fields("Nome").AsString = obito.Nome
            glfContainerDadosRel.Fields("DescricaoEmpresa").AsString = obito.DescricaoEmpresa
            glfContainerDadosRel.Fields("NumeroEmpresa").AsInteger = obito.NumeroEmpresa
        Next
        glfCaminhoRelatorio = App6.Path & "\Relatorios\Obito.mrt"
        If Dir6(glfCaminhoRelatorio, FileAttribute.Normal) = "" Then
            supSMsgBox("Relatório não encontrado. Verifique se o arquivo se encontra em " & glfCaminhoRelatorio, 48)
            Exit Sub
        End If
        ' Fecha o Progresso
        InstanciaProgressoDestroi()
    End Sub

    Private Sub GerarRelatorio()
        If Not CarregaArquivo() Then
            Exit Sub
        End If

        ' An empty container means no file CPF was found in any company.
        If glfContainerDadosRel.Count = 0 Then
            supSMsgBox("Não existe CPF na base de dados (Empresa) com Registro de Contrato ativo.", 48)
            Exit Sub
        End If

        InstanciaProgressoCria("Gerando Relatório", 1, False, " ", " ", " ", " ", False)
        InstanciaProgressoAtualiza(MontarMensagemEncontrados(glfContainerDadosRel.Count), " ", "Relação de Óbito", "", 0)
        ' relatório gerencial 
        Dim relatorio As New clsRelatorioDesenvolvimento

        relatorio.AdicionaContainer("obito", glfContainerDadosRel)
        relatorio.CaminhoRelatorio = glfCaminhoRelatorio
        relatorio.ConfiguraVariavel("logo", LogotipoLer())
        ' Inclui o nome da empresa.
        relatorio.ConfiguraVariavel("nomeEmpresa", glbNomeEmpresa)
        ' Reference month with two digits followed by the year, so month 3 gives 03/ and then the
        ' four-digit year.
        relatorio.ConfiguraVariavel("competencia", Month(glbDtRef).ToString("00") & "/" & Year(glbDtRef))
        relatorio.MostraRelatorio()

        ' fecha progresso 
        InstanciaProgressoDestroi()
    End Sub

    'Montagem da mensagem para Funcionário(s) Encontrados(s)
    Private Function MontarMensagemEncontrados(quantidade As Integer)
        ' The singular text is used only for exactly one; zero uses the plural.
        If quantidade = 1 Then
            Return String.Format("{0} Funcionário Encontrado", quantidade)
        End If

        Return String.Format("{0} Funcionários Encontratos", quantidade)
    End Function

    ''' <summary>
    ''' Turns an 8-character AAAAMMDD value into DD/MM/AAAA; a null or empty value gives an empty
    ''' string.
    ''' </summary>
    Private Function FormatarDataObito(ByVal data As String) As String
        If IsNullOrEmpty(data) Then Return ""

        Return Mid(data, 7, 2) & "/" & Mid(data, 5, 2) & "/" & Mid(data, 1, 4)
    End Function

    ''' <summary>
    ''' Opens the file picker modally, then writes directory plus file name into the field; if the
    ''' result holds no .txt, as when no file was selected, the field is cleared. The picker is
    ''' unloaded in every case by the Finally block.
    ''' </summary>
    Public Sub txtdsCaminho_ButtonClick()
        Try
            DoEvents6()

            frmCaminhoArquivo.Caption = "Arquivos TXT (*TXT)"
            frmCaminhoArquivo.filArquivo.Pattern = "*.TXT"
            frmCaminhoArquivo.Show(1, Nothing)
            txtdsCaminho.Text = frmCaminhoArquivo.dirDiretorio.Path & "\" & frmCaminhoArquivo.filArquivo.FileName
            If Not txtdsCaminho.Text.ToLower.Contains(".txt") Then
                txtdsCaminho.Clear()
                Exit Sub
            End If
            frmCaminhoArquivo.filArquivo.Visible = True
            frmCaminhoArquivo.lblArquivo.Visible = True

            ' Moves focus on, so the field's leave handler runs and can enable generation.
            SendKeys("{TAB}", False)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        Finally
            Unload6(frmCaminhoArquivo)
        End Try
    End Sub

    Public Sub txtdsCaminho_Leave()
        ' Only enables generation; an emptied field leaves the button as it was.
        If txtdsCaminho.Text <> "" Then
            sbbButtonBar.Buttons("Gera").Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets all state from a load so the next generation starts clean, disables generation and
    ''' returns focus to the path field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        glfCaminhoRelatorio = ""
        txtdsCaminho.Clear()
        glfContainerDadosRel.DeleteAll()

        glfListaRelacoesObitoArquivo.Clear()

        supValidaCampo(txtdsCaminho)
        sbbButtonBar.Buttons("Gera").Enabled = False
        supVoltaCampo(txtdsCaminho)
    End Sub

#End Region

    ' Construtor da classe, recebe como parâmetro o formulário o qual a classe esta associada.

#Region " Construtores "

    ''' <summary>
    ''' Receives the form this controller handles and passes it to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

#Region " Propriedades "

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents txtdsCaminho As SUControls.ISUMask

#End Region

End Class
