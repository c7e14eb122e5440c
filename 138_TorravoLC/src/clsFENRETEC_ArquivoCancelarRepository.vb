''' <summary>
''' Builds a cancellation record by copying the registration code and justification from the
''' initialization info; no query runs here, since MontaSql returns an empty string.
''' </summary>
Public Class clsFENRETEC_ArquivoCancelarRepository
   Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoCancelar, clsFENRETEC_InfoArquivoCancelar, clsFENRETEC_ArquivoCancelarRepository)


   Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoCancelar
      Return New clsFENRETEC_ArquivoCancelar With
      {
            .codigoRegistro = InfoArquivo.CodigoRegistro,
            .justificativa = InfoArquivo.Justificativa
      }
   End Function

   Protected Overrides Function MontaSql() As String
      Return String.Empty
   End Function

End Class
