' Prints release notes for a list of entries. MontaNota builds one printable note per entry and
' collects the resulting sequence numbers. ImprimeNota then splits those numbers and prints each
' note, passing header data and each sequence through module globals that modImpNota reads.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary.modSULIB
Imports SULibrary.CetilInfra

Public Class ImprimeNotaLancamento

    Private Function MontaNota(parListaNotaLancamentoDTO As IColecao, ByRef parSequenciasNotas As String, ByRef parMensagem As String) As Boolean

        ' Any runtime error jumps to TratarErro and leaves the result False.
        On Error GoTo TratarErro

        parSequenciasNotas = ""

        For Each notaDTO As NotaLancamentoDTO In parListaNotaLancamentoDTO

            ' Cleared first, so a message left by this note's build can be detected.
            glbRetorno = ""

            If Not modImpNota.MontaNotaAImprimir(CodigoImpressaoNotaImprimir.ImpNota, CodigoImpressaoFormularioConfiguracao.NotaLancamento, notaDTO.cdUnidadeGestora, notaDTO.nrSequencia, False, 0, False, False, 0, 1) Then

                ' An empty glbRetorno means a failure without a message; the caller gets False
                ' with parMensagem unchanged.
                If glbRetorno = "" Then
                    Exit Function
                Else
                    parMensagem = glbRetorno
                    Exit Function
                End If

            End If

            ' Sequences are joined with ";", e.g. 12 then 15 gives "12;15".
            If parSequenciasNotas = "" Then
                parSequenciasNotas = glbSequenciaNota
            Else
                parSequenciasNotas = parSequenciasNotas & ";" & glbSequenciaNota
            End If

        Next

        MontaNota = True

TratarErro:

    End Function

    Public Function ImprimeNota(parListaLancamentos As IColecao, ByRef parMensagem As String) As Boolean

        Dim lSeqNotas As String = ""
        Dim VetSeqNota As Object = Nothing

        Try

            If Not MontaNota(parListaLancamentos, lSeqNotas, parMensagem) Then Exit Function
            ' A non-empty parMensagem also stops printing, returning False even after a successful
            ' build.
            If parMensagem <> "" Then Exit Function

            VetSeqNota = VBLibrary.VB6Methods.Split6(lSeqNotas, ";", -1, CompareMethod.Binary)

            glbTipoNota = CodigoImpressaoNotaImprimir.ImpNota
            ' The entry at index 1 alone supplies the management unit and emission year for every
            ' note printed.
            glbCdug = CShort(parListaLancamentos(1).cdUnidadeGestora)
            glbDtAnoEmissao = Year(parListaLancamentos(1).dtMovimento)
            glbNrEmpenho = "000000"
            glbNrSequenciaSubempenho = 0

            ' One print call per sequence; "12;15" gives indices 0 and 1.
            For lIndex As Int16 = 0 To VBLibrary.VB6ArrayMethods.UBound6(VetSeqNota, 1)

                glbNrSequencia = VetSeqNota(lIndex)
                modImpNota.ImprimeNota(0)

            Next

            Return True

        Catch ex As Exception

        End Try

    End Function

End Class
