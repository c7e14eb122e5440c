' Puts FUNDEB expense data into the shared locDsConstante for the current form field. It reads the
' generator code from snpConfiguracaoFormulario and the expense code from snpEmpenho, so both must
' be positioned first.
Imports CP.ExportadorStimulsoft.AcoesNC
Imports SULibrary
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Module modImpNota


#Region "FUNDEB"

    Private Function funRetornaDadosFUNDEB_STN(ByVal paridFormulario As Short) As Boolean

        ' Any generator other than 437 or 438 leaves locDsConstante untouched and returns True.
        If snpConfiguracaoFormulario.Fields("cdCampoGerador").Value <> 437 And snpConfiguracaoFormulario.Fields("cdCampoGerador").Value <> 438 Then : Return True : End If

        Dim locCodigoFundeb As Short = 0

        ' Other forms keep code 0, so the constant ends empty.
        If InInt(paridFormulario, "1,2,3,10,12") Then

            ' Nestes formulários, trazer a natureza constante no empenho
            locCodigoFundeb = snpEmpenho.Fields("cdDespesaFundeb").Value
        End If

        locDsConstante = ""

        If locCodigoFundeb > 0 Then
            Dim snpRSfundeb As VBLibrary.DAORecordset
            ' A failed query exits with the default False, while a missing row still returns True
            ' with an empty constant.
            If Not supConsultaSQL("Select cdDespesaFundeb, dsDespesaFundeb FROM PPACodificacaoDespesasFUNDEB WHERE cdDespesaFundeb = " & CStr(locCodigoFundeb), 0, glbDataBasePAODBC, snpRSfundeb) Then : Exit Function : End If
            If snpRSfundeb.EOF Then : GoTo Saida : End If

            'Atribuir ou o código da despesa FUNDEB, ou a descrição
            locDsConstante = If(snpConfiguracaoFormulario.Fields("cdCampoGerador").Value = 437, snpRSfundeb.Fields("cdDespesaFundeb").Value, snpRSfundeb.Fields("dsDespesaFUNDEB").Value)

            snpRSfundeb.Close()
        End If

Saida:
        funRetornaDadosFUNDEB_STN = True
    End Function

#End Region
End Module
