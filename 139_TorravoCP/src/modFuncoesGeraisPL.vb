Imports GARMETIX.Financeira.Utils


''' -----------------------------------------------------------------------------
''' Namespace: Torravo.CP
''' Module	 : modFuncoesGeraisPL
''' <summary>
''' Funções genéricas para utilização no sistema.
''' </summary>
''' -----------------------------------------------------------------------------
Public Module modFuncoesGeraisPL

   ''' <summary>
   ''' Builds a format mask of parQtdDigitos positions, from 1 to 7. With parComZeroAEsquerda True,
   ''' the last position is "0", so zero shows as "0" instead of blank: 3 gives "##0". Outside 1 to
   ''' 7 no case matches and the result is Nothing.
   ''' </summary>
   Public Function funRetornaMascara(ByVal parQtdDigitos As Short, _
      ByVal parComZeroAEsquerda As Boolean) As String
      If parComZeroAEsquerda Then
         Select Case parQtdDigitos
         Case 1
            funRetornaMascara = "0"
         Case 2
            funRetornaMascara = "#0"
         Case 3
            funRetornaMascara = "##0"
         Case 4
            funRetornaMascara = "###0"
         Case 5
            funRetornaMascara = "####0"
         Case 6
            funRetornaMascara = "#####0"
         Case 7
            funRetornaMascara = "######0"
         End Select
      Else
         Select Case parQtdDigitos
         Case 1
            funRetornaMascara = "#"
         Case 2
            funRetornaMascara = "##"
         Case 3
            funRetornaMascara = "###"
         Case 4
            funRetornaMascara = "####"
         Case 5
            funRetornaMascara = "#####"
         Case 6
            funRetornaMascara = "######"
         Case 7
            funRetornaMascara = "#######"
         End Select
      End If
    End Function

   ''' -----------------------------------------------------------------------------
   ''' <summary>
   ''' Valida se é uma data possível de ser informada para um PPA informado.
   ''' </summary>
   ''' <param name="parAnoPPA">O ano de início do Plano Plurianual que se refere a data.</param>
   ''' <param name="parData">A data que será verificada.</param>
   ''' <returns>True se a data seja válida para o PPA, caso contrário 
   ''' retorna False.</returns>
   ''' -----------------------------------------------------------------------------
   Public Function fugDataPPAAvaliadoEhValido(ByVal parAnoPPA As Short, ByVal parData As DateTime) _
   As Boolean
      If parAnoPPA <> Year(parData) Then
         Return False
      End If
      Return True
   End Function

End Module
