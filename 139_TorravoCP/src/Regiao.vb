' Holds one region record: its key, code, start-of-validity date, name, description, status,
' municipality reference and a container of linked neighbourhoods. RegiaoDAO fills it from and
' writes it to the database.
Imports SULibrary

Public Class Regiao

    Private glfId As Integer
    Private glfCodigo As Integer
    Private glfDataVigencia As Date
    Private glfNome As String = ""
    Private glfDescricao As String = ""
    Private glfSituacao As Short
    ''' <summary>
    ''' Stays Nothing until assigned. RegiaoDAO.CriarRegiaoBairro walks it with MoveFirst/EOF and
    ''' reads its cdBairro field, so it must be set before Criar is called.
    ''' </summary>
    Private glfListaBairros As clsContainer

    ''' <summary>
    ''' RegiaoDAO.Criar fills this from ObterUltimoID after the insert, and Editar uses it to pick
    ''' the row to update.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Id = glfId
        End Get

        Set(ByVal valNewValue As Integer)
            glfId = valNewValue
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Codigo = glfCodigo
        End Get

        Set(ByVal valNewValue As Integer)
            glfCodigo = valNewValue
        End Set
    End Property

    ''' <summary>
    ''' Together with Codigo, this selects the row in RegiaoDAO.ObterRegiaoPorCodigoEVigencia.
    ''' </summary>
    Public Property DataVigencia() As Date
        Get
            DataVigencia = glfDataVigencia
        End Get

        Set(ByVal valNewValue As Date)
            glfDataVigencia = valNewValue
        End Set
    End Property

    Public Property Nome() As String
        Get
            Nome = glfNome
        End Get

        Set(ByVal valNewValue As String)
            glfNome = valNewValue
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get

        Set(ByVal valNewValue As String)
            glfDescricao = valNewValue
        End Set
    End Property

    ''' <summary>
    ''' RegiaoDAO.ObterTodasRegioes lists a code only when its current row has value 1 here.
    ''' </summary>
    Public Property Situacao() As Short
        Get
            Situacao = glfSituacao
        End Get

        Set(ByVal valNewValue As Short)
            glfSituacao = valNewValue
        End Set
    End Property

    Private _IdMunicipio As Integer
    ''' <summary>
    ''' Stored in the REGIAO column ID_PPAMUNICIPIOIBGE.
    ''' </summary>
    Public Property IdMunicipio() As Integer
        Get
            Return _IdMunicipio
        End Get
        Set(value As Integer)
            _IdMunicipio = value
        End Set
    End Property

    Public Property ListaBairros() As clsContainer
        Get
            ListaBairros = glfListaBairros
        End Get

        Set(ByVal valNewValue As clsContainer)
            glfListaBairros = valNewValue
        End Set
    End Property

End Class
