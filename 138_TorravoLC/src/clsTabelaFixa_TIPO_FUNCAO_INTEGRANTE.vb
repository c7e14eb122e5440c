' Supplies per-state lists of member-function types, keyed by country, state and a numeric
' function code, to the generic clsTabelaFixa base. GetDados fills one list by calling the RS, MG,
' PR and SP methods and then a default set. Each state method resolves its own state code and adds
' rows only when that code is nonzero. The default set is stored under state code 0. The same
' number means different functions in different states, so a code is meaningful only together with
' its state.
Imports [AS].Comum

Public Class clsTabelaFixa_TIPO_FUNCAO_INTEGRANTE
    Inherits clsTabelaFixa(Of clsTabelaFixa_TIPO_FUNCAO_INTEGRANTE.clsItem)

    Private _Tabela As String = "TIPO_FUNCAO_INTEGRANTE"
    ''' <summary>
    ''' Tabela associa ao objeto
    ''' </summary>
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' The key names match the clsItem properties letter for letter. Within one state each function
    ''' number appears once. The default rows use cdUf 0, which cannot clash with a looked-up state,
    ''' because those states are added only when their code is nonzero.
    ''' </summary>
    Private _CamposKey As String() = {"cdPais", "cdUf", "cdFuncaoIntegrante"}

    ''' <summary>
    ''' Campos que compoem a PK
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    Public Class clsItem
        Public Property cdPais As Int16
        Public Property cdUf As Int16
        Public Property cdFuncaoIntegrante As Int16
        Public Property dsFuncaoIntegrante As String
    End Class

    ''' <summary>
    ''' The country comes from glbPrefeitura.cdPais, not from a parameter, so every row carries the
    ''' current global country.
    ''' </summary>
    Private Function Item(ByVal cdUF As Int16,
                                     ByVal cdFuncaoIntegrante As Int16,
                                     ByVal dsFuncaoIntegrante As String) As clsItem
        Return New clsItem With {
            .cdPais = glbPrefeitura.cdPais,
            .cdUf = cdUF,
            .cdFuncaoIntegrante = cdFuncaoIntegrante,
            .dsFuncaoIntegrante = dsFuncaoIntegrante
                              }
    End Function

    ''' <summary>
    ''' Rows appear in call order: RS, MG, PR, SP, then the default set. A state whose lookup fails
    ''' simply contributes nothing.
    ''' </summary>
    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim _List As New List(Of clsItem)

        Call AdicionaDadosUFRS(_List)
        Call AdicionaDadosUFMG(_List)
        Call AdicionaDadosUFPR(_List)
        Call AdicionaDadosUFSP(_List)
        Call AdicionaDadosDemaisUF(_List)

        Return _List
    End Function

    ''' <summary>
    ''' Runs unconditionally, so the list always holds at least these 12 rows.
    ''' </summary>
    Private Sub AdicionaDadosDemaisUF(ByVal Dados As List(Of clsItem))
        ' This is the same value the state methods treat as a failed lookup. No resolved state can
        ' therefore share this code.
        Const cdUF As Int16 = 0

        ' The numbering differs from the states: 1 is "Presidente" here and in SP, but "Equipe de
        ' Apoio" in RS and "Leiloeiro" in MG and PR.
        Dados.Add(Item(cdUF, 1, "Presidente"))
        Dados.Add(Item(cdUF, 2, "Equipe de Apoio"))
        Dados.Add(Item(cdUF, 3, "Suplente"))
        Dados.Add(Item(cdUF, 4, "Pregoeiro"))
        Dados.Add(Item(cdUF, 5, "Leiloeiro"))
        Dados.Add(Item(cdUF, 6, "Secretário"))
        Dados.Add(Item(cdUF, 7, "Autoridade do Pregão"))
        Dados.Add(Item(cdUF, 8, "Servidor Designado"))
        Dados.Add(Item(cdUF, 9, "Membro"))
        Dados.Add(Item(cdUF, 10, "Responsável"))
        Dados.Add(Item(cdUF, 11, "Autoridade do Convite"))
        Dados.Add(Item(cdUF, 12, "Agente de Contratação"))
    End Sub

    Private Sub AdicionaDadosUFSP(ByVal Dados As List(Of clsItem))
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "SP")
        ' An Int16 compared with Nothing is compared with 0, so a failed lookup adds no SP rows.
        If cdUF <> Nothing Then
            Dados.Add(Item(cdUF, 1, "Presidente"))
            Dados.Add(Item(cdUF, 2, "Membro"))
            Dados.Add(Item(cdUF, 3, "Pregoeiro"))
            Dados.Add(Item(cdUF, 4, "Equipe de Apoio"))
            Dados.Add(Item(cdUF, 5, "Servidor Designado"))
            Dados.Add(Item(cdUF, 6, "Leiloeiro"))
            Dados.Add(Item(cdUF, 7, "Secretário"))
            Dados.Add(Item(cdUF, 8, "Autoridade Pregão"))
            Dados.Add(Item(cdUF, 9, "Responsável"))
            Dados.Add(Item(cdUF, 10, "Autoridade Convite"))
        End If
    End Sub


    Private Sub AdicionaDadosUFRS(ByVal Dados As List(Of clsItem))
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "RS")
        ' Same zero test as the other states.
        If cdUF <> Nothing Then
            Dados.Add(Item(cdUF, 1, "Equipe de Apoio"))
            Dados.Add(Item(cdUF, 2, "Servidor Designado"))
            Dados.Add(Item(cdUF, 3, "Pregoeiro"))
            Dados.Add(Item(cdUF, 4, "Leiloeiro"))
            ' RS merges member and substitute into code 5, where the default set keeps "Suplente"
            ' as 3 and "Membro" as 9.
            Dados.Add(Item(cdUF, 5, "Membro/Suplente"))
            Dados.Add(Item(cdUF, 6, "Presidente"))
            Dados.Add(Item(cdUF, 7, "Secretário"))
            Dados.Add(Item(cdUF, 8, "Agente de Contratação"))
        End If
    End Sub


    Private Sub AdicionaDadosUFPR(ByVal Dados As List(Of clsItem))
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "PR")
        ' PR has only six codes and no "Equipe de Apoio" or "Agente de Contratação" entry.
        If cdUF <> Nothing Then
            Dados.Add(Item(cdUF, 1, "Leiloeiro"))
            Dados.Add(Item(cdUF, 2, "Membro"))
            Dados.Add(Item(cdUF, 3, "Presidente"))
            Dados.Add(Item(cdUF, 4, "Secretário"))
            Dados.Add(Item(cdUF, 5, "Servidor Designado"))
            Dados.Add(Item(cdUF, 6, "Pregoeiro"))
        End If
    End Sub

    Private Sub AdicionaDadosUFMG(ByVal Dados As List(Of clsItem))
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "MG")
        ' MG combines member and support team under code 2.
        If cdUF <> Nothing Then
            Dados.Add(Item(cdUF, 1, "Leiloeiro"))
            Dados.Add(Item(cdUF, 2, "Membro / Equipe de Apoio"))
            Dados.Add(Item(cdUF, 3, "Presidente"))
            Dados.Add(Item(cdUF, 4, "Secretário"))
            Dados.Add(Item(cdUF, 5, "Servidor Designado"))
            Dados.Add(Item(cdUF, 6, "Pregoeiro"))
            Dados.Add(Item(cdUF, 7, "Agente de contratação"))
        End If
    End Sub


End Class
