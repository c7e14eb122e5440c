''' <summary>
''' Versions are plain integers, so comparisons follow release order. For example, 5050400 &lt;
''' 5130100 &lt; 5140100 &lt; 5220101.
''' </summary>
Public Module modControleVersao

       Public Const VERSAO_AUDESP As Integer = 5050400

       ''' <summary>
       ''' Manter pois faz parte do historico de versões do aplicativo usado em toda parte do código e é a primeira edição do pcasp.
       ''' </summary>
       Public Const VERSAO_PCASP As Integer = 5130100

       Public Const VERSAO_PRIMEIRA_VIRADA_ANUAL_PCASP As Integer = 5140100

       ''' <summary>
       ''' ESTE PARÂMETRO NÃO PODE ALTERADO PARA LIBERAR NA MESMA VERSÃO.
       ''' </summary>
       Public Const VERSAO_ATUAL As Integer = 5220101

       Private Const VERSAO_RELEASE_SISTEMA As String = "9999999999"

   End Module
