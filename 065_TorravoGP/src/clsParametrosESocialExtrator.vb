''' <summary>
''' Forwards every call to ParametrosESocialExtratorInteropWrapper without changing arguments or
''' results.
''' </summary>
Public Class clsParametrosESocialExtrator

#Region "Propriedades privadas"

    Private glfParametrosESocialExtrator As GARMETIX.eSocial.eSocialFila.ParametrosESocialExtratorInteropWrapper

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Construtor
    ''' </summary>
    Public Sub New()
        ' A failure while creating the wrapper is discarded and the field stays Nothing. Every
        ' method below then throws NullReferenceException.
        Try
            glfParametrosESocialExtrator = New GARMETIX.eSocial.eSocialFila.ParametrosESocialExtratorInteropWrapper()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' Obtem o valor de um parâmetro pela chave
    ''' </summary>
    ''' <param name="paramChave">Chave do parametro</param>
    Public Function ObterValorPorChave(paramChave As String) As String
        Return glfParametrosESocialExtrator.ObterValorPorChave(paramChave)
    End Function

    Public Sub AdicionarOuAlterar(chave As String, valor As String)
        glfParametrosESocialExtrator.AdicionarOuAlterar(chave, valor)
    End Sub

    ''' <summary>
    ''' Retorna a data de início de tabelas
    ''' </summary>
    ''' <param name="enumAmbienteESocial">Ambiente</param>
    Public Function ObterDataInicioTabelas(enumAmbienteESocial As GARMETIX.eSocial.Layouts.EnumAmbienteESocial) As Date
        Return glfParametrosESocialExtrator.ObterDataInicioTabelas(enumAmbienteESocial)
    End Function

    ''' <summary>
    ''' Retorna a data de início dos S-1200, S-2200 e S-2300
    ''' </summary>
    ''' <param name="enumAmbienteESocial">Ambiente</param>
    Public Function ObterDataInicioNaoPeriodicos(enumAmbienteESocial As GARMETIX.eSocial.Layouts.EnumAmbienteESocial) As Date
        Return glfParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(enumAmbienteESocial)
    End Function

    ''' <summary>
    ''' Retorna a data de início de envios dos S-1200, S-2200, S-2299, S-2300, S-2399 e S-2501
    ''' </summary>
    ''' <param name="enumAmbienteESocial">Ambiente</param>
    Public Function ObterDataInicioPeriodicos(enumAmbienteESocial As GARMETIX.eSocial.Layouts.EnumAmbienteESocial) As Date
        Return glfParametrosESocialExtrator.ObterDataInicioPeriodicos(enumAmbienteESocial)
    End Function

    ''' <summary>
    ''' Obtem a versão do extrator gravado no banco
    ''' </summary>
    Public Function ObterVersaoExtratorGravadaNoBanco() As String
        Return glfParametrosESocialExtrator.ObterVersaoExtratorGravadaNoBanco
    End Function

#End Region
    
End Class
