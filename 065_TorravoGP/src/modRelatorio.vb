Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Module modRelatorio
    ''' <summary>
    ''' Appended to the assembly directory, which has no trailing separator, hence the leading
    ''' backslash.
    ''' </summary>
    Private Const CaminhoArquivoLogoGenerico As String = "\Relatorios\imagem\logo.png"

#Region "Método isExe"

    ''' <summary>
    ''' Informa se é um exe/produção ou uma dll/desenvolvimento
    ''' </summary>
    Public Function IsEXE() As Boolean

#If Debug Then
        IsEXE = False
#Else
        IsEXE = True
#End If

    End Function
#End Region

#Region "Constantes"
    ''' <summary>
    ''' Names of the two report layouts.
    ''' </summary>
    Public Class NomeTipoRelatorio
        Public Const Analitico = "ANALITICO"
        Public Const Sintetico = "SINTETICO"
    End Class
#End Region

#Region "Logo"
    ''' <summary>
    ''' Funcao escreve um arquivo no diretório temporário e retorna o caminho e nome do arquivo. 
    ''' O arquivo é escrito apartir do Blob do banco de dados. 
    ''' Caso o logotipo gravado esteja vazio, o sistema usa um logotipo defaut no diretório relatórios\Imagem\logo.png
    ''' </summary>
    ''' <returns>Caminho e nome do arquivo</returns>
    Public Function LogotipoLer() As String
        Dim vllngNumeroBytesRead As Integer
        Dim vlbytBuffer() As Byte
        Dim vlintArquivo As Short
        Dim vlintCount As Integer
        Dim vlintChunks As Integer
        Dim vlintExcedente As Short
        Dim vlintTam As Short
        Dim vlintTamAtual As Short
        Dim retorno As String = ""
        ' Only the logo with sequence 0 is read.
        Dim vlstrSQL As String = "Select * from EmpresaLogotipo Where cdSequencia = 0"
        Dim rst As DAORecordset = Nothing
        Dim enderecoAssemblyAtual = System.Reflection.Assembly.GetExecutingAssembly.Location()
        Dim caminho As String = IO.Path.GetDirectoryName(enderecoAssemblyAtual)

        If supCreateRecordset(vlstrSQL, 0, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rst) = WR_NoError Then
            ' With no row the result is Nothing, not the default logo. Only an empty blob falls
            ' back.
            If rst.EOF = True Then
                Call rst.Close()
                Return Nothing
            Else
                If rst("dsBrasao").FieldSize = 0 Then
                    LogotipoLer = caminho & CaminhoArquivoLogoGenerico
                Else
                    ' Fixed name, so every call writes to the same temporary file.
                    retorno = glbDiretorioTemp & "GPlogotipo_0.png"
                    vlintArquivo = VB6FileMethods.FreeFile6(0)
                    Call VB6FileMethods.FileOpen6(vlintArquivo, retorno, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
                    LogotipoLer = retorno

                    ' Example: 40000 bytes gives 2 full chunks of 16384 and a last read of 7232
                    ' bytes. An exact multiple makes the last read 0 bytes.
                    vlintTam = 16384 'Definir os Chunks em 16kb
                    vllngNumeroBytesRead = rst("dsBrasao").FieldSize

                    vlintChunks = vllngNumeroBytesRead \ vlintTam
                    vlintExcedente = vllngNumeroBytesRead Mod vlintTam

                    vlintTamAtual = vlintTam

                    ' Runs vlintChunks + 1 times. The extra pass reads the remainder.
                    For vlintCount = 0 To vlintChunks
                        If vlintCount = vlintChunks Then
                            vlintTamAtual = vlintExcedente
                        End If

                        vlbytBuffer = rst("dsBrasao").GetChunk((vlintCount * vlintTam), vlintTamAtual)
                        VB6FileMethods.FilePut6(vlintArquivo, vlbytBuffer, -1L, False, False)
                    Next
                    Call VB6FileMethods.FileClose6(vlintArquivo)
                    Call rst.Close()
                End If
            End If
        End If
    End Function
#End Region

End Module
