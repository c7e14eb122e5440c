' Reads configuration to decide whether launch notes are used, and whether they are listed
' directly. VerificarSeUtilizaNotaLancamentoDireto checks the global flag through
' VerificarSeUtilizaNotaLancamento before it reads the print parameter record.
#Region "Imports"

Imports SULibrary
#End Region

#Region "NotaLancamentoDTO"

Public Class NotaLancamentoDTO

#Region "Attributes"

    Public cdUnidadeGestora As Int16
    Public dtMovimento As Date
    Public nrSequencia As Integer

#End Region

#Region "Private Methods"

#End Region

#Region "Public Methods"
#End Region

End Class

#End Region

#Region "NotaLancamentoServico"

Public Class NotaLancamentoServico

    Function VerificarSeUtilizaNotaLancamento() As Boolean

        'Se a variável global estiver setada para usar
        'Nota de Lançamento, então ela será usada.
        Return glbidUtilizaNotaLancamento = enuidUtilizaNotaLancamento.enuUsaNotaLancamento

    End Function

    ''' <summary>
    ''' Returns True on success and puts the answer in parUsaNotaLancamento. If the flag is off or
    ''' no record exists, the caller's value stays unchanged.
    ''' </summary>
    Function VerificarSeUtilizaNotaLancamentoDireto(ByRef parUsaNotaLancamento As Boolean, ByRef parMensagem As String) As Boolean

        Try

            If VerificarSeUtilizaNotaLancamento() Then

                Dim objParam As New ParametrosImpressaoDAO

                'VARIÁVEIS DE ACESSO A DADOS
                Dim clDadosOUT As New clsContainer
                clDadosOUT = objParam.ObterParametro

                If Not clDadosOUT.EOF Then
                    ' A stored value of 2 gives True. Any other value gives False.
                    parUsaNotaLancamento = clDadosOUT.FieldByName("idListaNotaLancDireto").Value = 2
                End If

                clDadosOUT = Nothing
            End If

            Return True
        Catch ex As Exception
            ' No Return follows, so an exception makes the function return the default False.
            parMensagem = "Ocorreu erro ao obter a configuração de impressão de documento."
        End Try

    End Function

End Class

#End Region
