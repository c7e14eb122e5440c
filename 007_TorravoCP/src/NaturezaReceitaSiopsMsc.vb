' Implements INaturezaNegocio around one Natureza and a Collection of related entries, both
' created empty by the constructor, so the interface's Natureza and NaturezasRelacionadas
' properties return live objects from the first call. Callers fill the related collection through
' the reference the property returns, since it hands out the field itself.
Imports VBLibrary

''' <summary>
''' <para>Nome: CP.NaturezaReceitaSiopsMsc</para>
''' <para>Objetivo: Classe de negócio para tratar uma Natureza SicopsMsc. 
''' Utilizada na agregação de naturezas.</para>
'''
'''</summary>
Public Class NaturezaReceitaSiopsMsc
    Implements INaturezaNegocio

    Private glfNaturezaBase As Natureza
    Private glfNaturezasRelacionadas As Collection


    Private glfNaturezasRelacionadasBaseOrigem As Collection

    ''' <summary>
    ''' Allocates every field up front, so the read-only properties below never hand back Nothing,
    ''' even before any caller has used the object.
    ''' </summary>
    Public Sub New()
        glfNaturezaBase = New Natureza
        glfNaturezasRelacionadas = New Collection
        glfNaturezasRelacionadasBaseOrigem = New Collection
    End Sub


    Private Function Inicializar(ByVal parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar

        Err.Raise(911, "NaturezaReceitaSiopsMsc", "Método não implementado.")

    End Function

    Private ReadOnly Property Natureza() As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    ''' <summary>
    ''' <para>12/12/2014</para>
    ''' <para> * - Não Implemetada</para>
    ''' </summary>
    Private Property INaturezaNegocio_NaturezaPai() As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaReceitaSiopsMsc", "Método não implementado.")
            Return Nothing
        End Get
        Set(ByVal RHS As INaturezaNegocio)
            Err.Raise(911, "NaturezaReceitaSiopsMsc", "Método não implementado.")
        End Set

    End Property

    ''' <summary>
    ''' Returns the same Collection instance on every call, so items added through the returned
    ''' reference change this object's own state.
    ''' </summary>
    Private ReadOnly Property NaturezasRelacionadas() As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property

End Class
