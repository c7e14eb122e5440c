''' <summary>
''' Converts between an enuTipoOcorrenciaCredenciamento code and its Tipo_Ocorrencia_Credenciamento
''' row ID with one scalar query in each direction. The enum is sent as its integer value, and the
''' result is cast back with CInt and CType.
''' </summary>
Public Class clsTipoOcorrenciaCredenciamentoService

    Public Shared Function GetIDbyCodigo(tipo As enuTipoOcorrenciaCredenciamento) As Integer

        Return CInt(Global.[AS].Comum.clsSQL.ConsultaScalar(String.Format("select ID from Tipo_Ocorrencia_Credenciamento where Codigo={0}", CInt(tipo)), Nothing))

    End Function

    Public Shared Function GetCodigoByID(id As Integer) As enuTipoOcorrenciaCredenciamento

        Return CType(CInt(Global.[AS].Comum.clsSQL.ConsultaScalar(String.Format("select Codigo from Tipo_Ocorrencia_Credenciamento where ID={0}", id), Nothing)), enuTipoOcorrenciaCredenciamento)

    End Function

End Class
