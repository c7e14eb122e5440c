' Reads a semicolon-separated text file line by line and passes each line's fields to listeners
' through the CamposLidos event, reporting progress through ProgressoAlterado and completion
' through LeituraTerminada. Importar drives the loop and updates the line counter, the estimated
' byte position and the current line, and the read-only properties expose these to event handlers
' during the read. A handler reports failure by setting a nonzero Numero on the Erro it receives,
' and the dispatcher turns that into a raised error that stops the import and closes the file.
' Cancela only sets a flag, which Importar checks after each line's event.
Option Strict Off
Option Explicit On

Imports VBLibrary

Public Class CsvReader

    Public Event CamposLidos(ByRef sender As CsvReader, ByRef Valores() As String, ByRef parErro As Erro)
    Public Event ProgressoAlterado(ByRef sender As CsvReader, ByRef parMensagem As String, ByRef parPercentagemProgresso As Double, ByRef parErro As Erro)
    Public Event LeituraTerminada(ByRef sender As CsvReader, ByRef parErro As Erro)

    Private glfArquivoDeEntrada As String = ""
    ''' <summary>
    ''' Set by Cancela, cleared at the start of Importar, and also set when Importar fails.
    ''' </summary>
    Private glfCancela As Boolean
    Private glfNumeroLinhaAtual As Integer
    ''' <summary>
    ''' Running sum of line lengths plus two per line, an estimate of the bytes consumed; it can
    ''' pass the real file size, so PosicaoAtualEstimada caps it at glfPosicaoFinal.
    ''' </summary>
    Private glfPosicaoAtualEstimada As Integer
    ''' <summary>
    ''' File size in bytes from FileLen, used as the denominator of the progress percentage.
    ''' </summary>
    Private glfPosicaoFinal As Integer
    Private glfLinhaAtual As String = ""

    ReadOnly Property LinhaAtual As String
        Get
            LinhaAtual = glfLinhaAtual
        End Get
    End Property

    ReadOnly Property posicaoFinal As Integer
        Get
            posicaoFinal = glfPosicaoFinal
        End Get
    End Property

    ReadOnly Property PosicaoAtualEstimada As Integer
        Get
            If glfPosicaoAtualEstimada > glfPosicaoFinal Then
                PosicaoAtualEstimada = glfPosicaoFinal
            Else
                PosicaoAtualEstimada = glfPosicaoAtualEstimada
            End If
        End Get
    End Property

    ReadOnly Property NumeroLinhaAtual As Integer
        Get
            NumeroLinhaAtual = glfNumeroLinhaAtual
        End Get
    End Property

    Public Property ArquivoDeEntrada As String
        Get
            ArquivoDeEntrada = glfArquivoDeEntrada
        End Get
        Set(ByVal Value As String)
            glfArquivoDeEntrada = Value
        End Set
    End Property

    ''' <summary>
    ''' Can be called from a CamposLidos handler: the read loop stops after the current line, closes
    ''' the file and returns without raising LeituraTerminada.
    ''' </summary>
    Sub Cancela()
        glfCancela = True
    End Sub

    Sub Importar(ByVal parFullPath As String)
        Dim myLinha As String = ""
        Dim ArrColunas() As String
        Dim myFileHandle As Short


        Dim Hora1 As Object = Nothing

        Try
            Hora1 = Now
            glfCancela = False

            ' An empty result from Dir6 means the path matched no normal file, so the import stops
            ' with error 9991 before anything is opened.
            If Trim(VB6Methods.Dir6(parFullPath, FileAttribute.Normal)) = "" Then
                Err.Raise(9991, "Leitor CSV", "Arquivo CSV não encontrado [" & parFullPath & "]")
            End If

            Me.glfArquivoDeEntrada = parFullPath
            glfPosicaoFinal = FileLen(glfArquivoDeEntrada)

            myFileHandle = VB6FileMethods.FreeFile6(0)
            'se estoura erro de Too many Files, checar pasta .TEP no Diretório_do_Usuário/Configuracoes locais/Temp/.TEP
            VB6FileMethods.FileOpen6(myFileHandle, Me.glfArquivoDeEntrada, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            Dim Hora2 As Object
            Hora2 = Today

            Do While Not VB6FileMethods.EOF6(myFileHandle)
                myLinha = VB6FileMethods.FileLineInput6(myFileHandle)
                ' Adds two bytes per line for a two-character line terminator; for example, a
                ' 48-character line moves the estimate by 50.
                glfPosicaoAtualEstimada += VB6Methods.Len6(myLinha) + 2 ' Pq só passou uma linha, então está sempre estoura
                glfNumeroLinhaAtual += 1

                Me.glfLinhaAtual = myLinha

                'preenvhe o array de strings com base na linba
                ArrColunas = VB6Methods.Split6(myLinha, ";", -1, CompareMethod.Binary)

                ' The fields come from a plain split on semicolons with no limit, so a quoted
                ' value that contains a semicolon still splits into separate fields.
                Call subDispararCamposLidos(ArrColunas)

                ' Checked after the event, so a handler that calls Cancela stops the read right
                ' after the current line.
                If glfCancela Then
                    VB6FileMethods.FileClose6(myFileHandle)
                    Exit Sub

                End If

                If Hora2 <> Now Then ' 'a porcentagem está chegando rápido demais, está estourando a memoria,
                    ' The percentage is the estimated position over the file size times 100,
                    ' converted to Short; with a 1000-byte file and an estimate of 250 the handler
                    ' gets 25, with the line number as the message text.
                    Call subDispararProgressoAlterado(VB6Methods.Str6(NumeroLinhaAtual), CType(glfPosicaoAtualEstimada / glfPosicaoFinal * 100, Short))
                End If
            Loop

            ' LeituraTerminada is raised only when the loop reaches end of file, after the file
            ' has been closed.
            VB6FileMethods.FileClose6(myFileHandle)
            'dispara evento 100%
            Call subDispararLeituraTerminada()
        Catch ex As System.Exception

            ' Marks the reader as stopped, closes the file if a handle was taken, and re-raises
            ' the original error number, source and description to the caller.
            glfCancela = True
            'fecha arquivo
            If Not (myFileHandle = VB6VariantMethods.Empty6) Then
                VB6FileMethods.FileClose6(myFileHandle)
            End If

            'enviar descrição do erro para tela
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub


    '''
    ''' Subrotina
    ''' Dispara o evento CamposLidos com os valores da linha lida
    '''
    Private Sub subDispararCamposLidos(ByRef Valores() As String)
        ' Estrutura de Tratamento de Erro
        Try

            ' Each line gets a fresh Erro; a nonzero Numero set by a handler is raised as an
            ' error, which Importar's handler catches, closing the file and passing the error on.
            Dim parErro As New Erro

            'Dispara evento de CamposLidos
            RaiseEvent CamposLidos(Me, Valores, parErro)

            If parErro.Numero <> 0 Then
                Err.Raise(parErro.Numero, parErro.Origem, parErro.Descricao)
            End If

        Catch Ex As Exception

            ' Envia Erro para Tela
            Err.Raise(Err.Number, Err.Source, Err.Description)

        End Try
    End Sub

    '''
    ''' Subrotina
    ''' Dispara o evento ProgressoAlterado
    '''
    Private Sub subDispararProgressoAlterado(ByRef parMensagem As String, ByRef parPercentagemProgresso As Double)


        ' Estrutura de Tratamento de Erro
        Try
            Dim parErro As New Erro

            RaiseEvent ProgressoAlterado(Me, parMensagem, parPercentagemProgresso, parErro)

            ' Same contract as CamposLidos: a nonzero Numero set by a handler aborts the whole
            ' import.
            If parErro.Numero <> 0 Then
                Err.Raise(parErro.Numero, parErro.Origem, parErro.Descricao)
            End If

        Catch Ex As Exception

            ' Envia Erro para Tela
            Err.Raise(Err.Number, Err.Source, Err.Description)

        End Try
    End Sub

    ''' <summary>
    ''' Dispara o evento LeituraTerminada
    ''' </summary>
    Private Sub subDispararLeituraTerminada()
        ' Estrutura de Tratamento de Erro
        Try
            Dim parErro As New Erro

            RaiseEvent LeituraTerminada(Me, parErro)

            ' A failure reported here still propagates out of Importar, but the file has already
            ' been closed.
            If parErro.Numero <> 0 Then
                Err.Raise(parErro.Numero, parErro.Origem, parErro.Descricao)
            End If

        Catch Ex As Exception

            ' Envia Erro para Tela
            Err.Raise(Err.Number, Err.Source, Err.Description)

        End Try
    End Sub

End Class
