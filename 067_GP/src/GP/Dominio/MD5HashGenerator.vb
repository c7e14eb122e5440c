Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

Namespace GP.Dominio
    ''' <summary>
    ''' Classe geradora da chave hash do objeto com base em seus atributos.
    ''' Faz uso do Namespace System.Reflection.
    ''' </summary>
    Public Class MD5HashGenerator

        Private Shared ReadOnly locker As New Object
        '''  <summary>
        ''' Gera um hash a partir do objeto fornecido.
        '''  </summary>
        ''' <param name="sourceObject">O objeto que será usado para gerar o hash.</param>
        ''' <returns>Retorna o hashStr gerado com base no conteúdo das propriedades do objeto</returns>
        ''' <remarks>Esta implementação é thread-safe.</remarks>
        Public Shared Function GenerateKey(sourceObject As Object) As String
            ' A null source cannot be read by reflection, so it is refused before any work.
            If sourceObject Is Nothing Then
                Throw New ArgumentNullException("Parâmetro nulo não é permitido")
            End If
            Dim hashStr As String = ComputeHash(ObjectToByteArray(sourceObject))
            Return hashStr
        End Function

        '''  <summary>
        ''' Converte um objeto para array de bytes.
        '''  </summary>
        Private Shared Function ObjectToByteArray(objectToSerialize As Object) As Byte()
            ' Concatena os campos do objeto em uma string
            Dim objectAsString As String = String.Empty
            Dim properties() As PropertyInfo = objectToSerialize.GetType().GetProperties()

            ' The Hash property is skipped, case-insensitively, so storing the key on the object
            ' does not change the key computed from it.
            For Each p As PropertyInfo In properties.Where(Function(x) x.Name.ToLower <> "hash") 'A propriedade Hash não é usada para gerar a chave
                Dim v As Object = p.GetValue(objectToSerialize)

                ' Null values add nothing. CStr handles only types VB can convert to String; any
                ' other property type raises InvalidCastException.
                If v IsNot Nothing Then objectAsString += CStr(v)
            Next

            ' ASCII turns every non-ASCII character into "?", so accented text such as "ção"
            ' hashes as "??o".
            Return Encoding.ASCII.GetBytes(objectAsString)
        End Function

        '''  <summary>
        ''' Computa o hash a partir de um array de bytes
        '''  </summary>
        ''' <param name="objectAsBytes">Array de bytes atual</param>
        ''' <returns>hash</returns>
        Private Shared Function ComputeHash(objectAsBytes As Byte()) As String
            Dim hash As MD5 = New MD5CryptoServiceProvider()
            ' Constroi a string com base nos dados do array de bytes
            Try
                Dim result As Byte() = hash.ComputeHash(objectAsBytes)
                Dim sb As New StringBuilder
                For i As Integer = 0 To result.Length - 1
                    ' Two uppercase hex digits per byte; MD5's 16 bytes give a 32-character key.
                    sb.Append(result(i).ToString("X2"))
                Next
                Return sb.ToString()
            Catch ex As ArgumentNullException
                Console.WriteLine("Hash não pôde ser gerado.")
                Return Nothing
            End Try
        End Function

    End Class
End Namespace
