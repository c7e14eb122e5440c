' Validates a person's nationality, then checks one of two sets of fields depending on whether the
' nationality is Brazilian. A foreign nationality runs the generic field check on ten foreigner
' document fields. A Brazilian one requires birth city, birth state and country of origin.
' getInstance hands out one shared instance, so the parallel field and message arrays are instance
' state, rebuilt each time a foreign nationality is met. A failure on the Brazilian side returns
' False at once, while foreigner field failures are collected and only stop the result from
' becoming True.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Public Class clsRegraNacionalidadePessoa
    Implements clsRegra

    ''' <summary>
    ''' Fields checked for foreigners. The array always ends with one empty slot, so valid entries
    ''' run from 0 to UBound - 1.
    ''' </summary>
    Private arrCamposValidarEstrangeiro() As clsItemValidacao
    ''' <summary>
    ''' Report prefixes, each kept at the same index as its field in arrCamposValidarEstrangeiro.
    ''' </summary>
    Private arrMensagensCamposValidarEstrangeiro() As String
    Private cdUltimaPessoa As Integer
    Private Shared objSingleton As clsRegraNacionalidadePessoa

    Private Sub New()
        MyBase.New()
        cdUltimaPessoa = 0
    End Sub

    ''' <summary>
    ''' Creates the instance on the first call and returns that same object afterwards.
    ''' </summary>
    Public Shared Function getInstance() As clsRegraNacionalidadePessoa
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraNacionalidadePessoa
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim rs As DAORecordset
        Dim uGeral As New clsRegrasUtils
        Dim iAux As Short
        Dim bFalhou As Boolean
        Dim objRegraUF As New clsRegraValidaCampo
        Dim strCidade As String = ""

        ' When ValidaConteudoInvalido returns False the rule does not apply, and the item counts
        ' as passed.
        If Not uGeral.ValidaConteudoInvalido(invalidContent, itemValidacao) Then

            clsRegra_Validar = True

        ElseIf uGeral.ExecutaValidaCampo(objRegraUF, invalidContent, itemValidacao, dados, Relatorio, "Nacionalidade Inválida: ", Nothing) Then

            ' Rows come from RetornaRecordset for this item and cdPessoa, and FKCAMPOORIGINAL is
            ' read as the nationality code.
            rs = uGeral.RetornaRecordset(itemValidacao, dados.Fields("cdPessoa").Value)
            bFalhou = False
            While Not rs.EOF
                ' An unknown code is reported, adds one error and ends with False, without looking
                ' at later rows.
                If Not NacionalidadeExiste(rs.Fields("FKCAMPOORIGINAL").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Nacionalidade Inválida: " & rs.Fields("FKCAMPOORIGINAL").Value & " (Item não existe na tabela)", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    clsRegra_Validar = False
                    Exit Function
                ElseIf Not NacionalidadeEhBrasileira(rs.Fields("FKCAMPOORIGINAL").Value) Then
                    PopulaArrayCamposValidarEstrangeiro(itemValidacao)
                    ' The upper bound counts the trailing empty slot. With ten fields added,
                    ' UBound6 is 10, so the loop runs from 0 to 9.
                    For iAux = 0 To VB6ArrayMethods.UBound6(arrCamposValidarEstrangeiro, 1) - 1
                        If Not uGeral.ExecutaValidaCampo(objRegraUF, invalidContent, arrCamposValidarEstrangeiro(iAux), dados, Relatorio, arrMensagensCamposValidarEstrangeiro(iAux), Nothing) Then
                            ' A failing field marks the person as failed, but checking goes on
                            ' with the remaining fields and rows.
                            bFalhou = True
                        End If
                    Next
                Else
                    ' Brazilian nationals need a birth city code; an empty value is reported and
                    ' ends with False.
                    strCidade = uGeral.GetCampoTabelaPessoa("CdCidadeNascimento", dados.Fields("cdPessoa").Value)
                    If strCidade = "" Then
                        Relatorio.AdicionarMensagemRelatorio("Cidade de nascimento não informada.", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                        clsRegra_Validar = False
                        Exit Function
                    End If
                    strCidade = uGeral.GetCampoTabelaPessoa("CdCidadeNascimento", dados.Fields("cdPessoa").Value)
                    ' The code must also pass CidadeExiste, and the rejected code is shown in the
                    ' message.
                    If Not uGeral.CidadeExiste(strCidade) Then
                        Relatorio.AdicionarMensagemRelatorio("Código de Município inválido. (" & strCidade & ")", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                        clsRegra_Validar = False
                        Exit Function
                    End If

                    ' strCidade is reused here for the birth state abbreviation.
                    strCidade = uGeral.GetCampoTabelaPessoa("SgEstadoNascimento", dados.Fields("cdPessoa").Value)
                    If strCidade = "" Then
                        Relatorio.AdicionarMensagemRelatorio("UF do município de nascimento não informada.", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                        clsRegra_Validar = False
                        Exit Function
                    End If

                    ' A result of 0 is treated as no country of origin informed.
                    If GetPaisNacionalidade(rs.Fields("FKCAMPOORIGINAL").Value) = 0 Then
                        Relatorio.AdicionarMensagemRelatorio("País de Origem da Nacionalidade (" & rs.Fields("FKCAMPOORIGINAL").Value & ") não informado.", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                        clsRegra_Validar = False
                        Exit Function
                    End If


                End If
                rs.MoveNext()
            End While
            ' Reached only after every row is read; a foreign field failure leaves the result at
            ' False.
            If Not bFalhou Then
                clsRegra_Validar = True
            End If
        End If


    End Function

    ''' <summary>
    ''' Starts at True, so a failed query lets the code pass as existing; otherwise it exists when
    ''' any row came back.
    ''' </summary>
    Private Function NacionalidadeExiste(ByVal codNacionalidade As Short) As Boolean

        Dim rs As DAORecordset
        Dim SQL As String

        SQL = "SELECT 1 FROM NACIONALIDADE WHERE CdNacionalidade =" & codNacionalidade
        NacionalidadeExiste = True

        If Not supCreateRecordset(SQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpLeitura, glbPlataforma, rs) Then
            NacionalidadeExiste = Not rs.EOF
        End If

    End Function
    ''' <summary>
    ''' Defaults to True on a failed query, which sends the person down the Brazilian checks;
    ''' otherwise the flag must equal 'S'.
    ''' </summary>
    Private Function NacionalidadeEhBrasileira(ByVal codNacionalidade As Short) As Boolean

        Dim rs As DAORecordset
        Dim SQL As String

        SQL = "SELECT InNacionalidadeBrasileira FROM NACIONALIDADE WHERE CdNacionalidade =" & codNacionalidade
        NacionalidadeEhBrasileira = True

        If Not supCreateRecordset(SQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpLeitura, glbPlataforma, rs) Then
            NacionalidadeEhBrasileira = rs.Fields("InNacionalidadeBrasileira").Value = "S"
        End If

    End Function
    ''' <summary>
    ''' Returns 0 when the query fails, no row comes back or cdPaisOrigem is null.
    ''' </summary>
    Private Function GetPaisNacionalidade(ByVal codNacionalidade As Short) As Short

        Dim rs As DAORecordset
        Dim SQL As String

        SQL = "SELECT cdPaisOrigem FROM NACIONALIDADE WHERE CdNacionalidade =" & codNacionalidade
        GetPaisNacionalidade = 0

        If Not supCreateRecordset(SQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpLeitura, glbPlataforma, rs) Then
            If Not rs.EOF Then
                If Not IsNull(rs.Fields("cdPaisOrigem").Value) Then
                    GetPaisNacionalidade = rs.Fields("cdPaisOrigem").Value
                End If
            End If
        End If

    End Function
#Region " Manipulacao de array "
    ''' <summary>
    ''' Resets both arrays to one empty slot, then appends ten message/field pairs. Each AddMensagem
    ''' runs before its AddItemArray so the indexes stay aligned; for example, index 2 pairs the RNE
    ''' message with NrIdentidadeEstrangeiro.
    ''' </summary>
    Private Sub PopulaArrayCamposValidarEstrangeiro(ByVal item As clsItemValidacao)

        ReDim arrMensagensCamposValidarEstrangeiro(0)
        ReDim arrCamposValidarEstrangeiro(0)

        AddMensagem("Estrangeiro: Ano de Chegada inválido: ")
        AddItemArray(item, "DtAnoChegada", "Data AnoChegada")

        AddMensagem("Estrangeiro: Tipo do Visto inválido: ")
        AddItemArray(item, "TpVistoEstrangeiro", "Tipo Visto Estrangeiro")

        AddMensagem("Estrangeiro: Registro Nacional de Estrangeiro inválido: ")
        AddItemArray(item, "NrIdentidadeEstrangeiro", "Número Identidade Estrangeiro")

        AddMensagem("Estrangeiro: Validade RNE inválida: ")
        AddItemArray(item, "DtValidadeIdentEstrang", "Data Validade Identidade Estrangeiro")

        AddMensagem("Estrangeiro: Número CTPS inválida: ")
        AddItemArray(item, "NrCartProfEstrangeiro", "Número Carteira Prof. Estrangeiro")

        AddMensagem("Estrangeiro: Série CTPS inválida: ")
        AddItemArray(item, "NrSerieCartProfEstrang", "Número Serie Carteira Prof. Estrangeiro")

        AddMensagem("Estrangeiro: Validade CTPS inválida: ")
        AddItemArray(item, "DtValidadeCartProfEstrang", "Data Validade Carteira Prof. Estrangeiro")

        AddMensagem("Estrangeiro: Data Expedição inválida: ")
        AddItemArray(item, "DtExpedCartProfEstrang", "Data Expedição Carteira Prof. Estrangeiro")

        AddMensagem("Estrangeiro: Órgão Emissor RNE inválido: ")
        AddItemArray(item, "NmOrgaoEmissorRNE", "Nome Orgão Emissor RNE")

        AddMensagem("Estrangeiro: Data de Emissão RNE inválida: ")
        AddItemArray(item, "DtExpedicaoRNE", "Data Expedição RNS inválida")

    End Sub

    ''' <summary>
    ''' Copies ID, Tabela and Validacoes from the incoming item but sets its own Campo and
    ''' CampoDescricao, so the same validations run against another column.
    ''' </summary>
    Private Sub AddItemArray(ByVal novoItem As clsItemValidacao, ByVal strCampo As String, ByVal campoDesc As String)

        Dim item As clsItemValidacao

        item = New clsItemValidacao
        item.ID = novoItem.ID
        item.Tabela = novoItem.Tabela
        item.Validacoes = novoItem.Validacoes
        item.Campo = strCampo
        item.CampoDescricao = campoDesc
        ' Writes into the empty last slot, then grows the array by one so an empty slot is again
        ' at the end. For example, bounds go from 0..0 to 0..1 after the first call.
        arrCamposValidarEstrangeiro(VB6ArrayMethods.UBound6(arrCamposValidarEstrangeiro, 1)) = item
        ReDim Preserve arrCamposValidarEstrangeiro(VB6ArrayMethods.UBound6(arrCamposValidarEstrangeiro, 1) + 1)

    End Sub

    Private Sub AddMensagem(ByVal MSG As String)

        ' Follows the same write-then-grow steps, so both arrays stay the same length.
        arrMensagensCamposValidarEstrangeiro(VB6ArrayMethods.UBound6(arrMensagensCamposValidarEstrangeiro, 1)) = MSG
        ReDim Preserve arrMensagensCamposValidarEstrangeiro(VB6ArrayMethods.UBound6(arrMensagensCamposValidarEstrangeiro, 1) + 1)

    End Sub
#End Region

End Class
