' Abstract base for one line of a generated file. Each line carries the SicomModulo and
' OpcoesFiltro it was built for.
Imports [AS].Comum

Public MustInherit Class clsPC_ArqRegistro

    Private _SicomModulo As Torravo.LC.clsObj_Sicom_Modulo_Comum
    Property SicomModulo() As Torravo.LC.clsObj_Sicom_Modulo_Comum
        Get
            Return _SicomModulo
        End Get
        Set(ByVal value As Torravo.LC.clsObj_Sicom_Modulo_Comum)
            _SicomModulo = value
        End Set
    End Property

    Private _OpcoesFiltro As Torravo.LC.clsObj_Sicom_Opcoes_Filtro
    Property OpcoesFiltro() As Torravo.LC.clsObj_Sicom_Opcoes_Filtro
        Get
            Return _OpcoesFiltro
        End Get
        Set(ByVal value As Torravo.LC.clsObj_Sicom_Opcoes_Filtro)
            _OpcoesFiltro = value
        End Set
    End Property

    ''' <summary>
    ''' GerarArquivo writes the returned text followed by a semicolon before the property values.
    ''' Returning String.Empty leaves out that leading column.
    ''' </summary>
    MustOverride Function RetornaDetalhamentoArquivo() As String

End Class
