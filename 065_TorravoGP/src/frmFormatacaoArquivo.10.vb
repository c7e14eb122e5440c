Imports SUControls.Componentes
Imports SUControls.Utils
Imports SULibrary
Imports SULibrary.SUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.modSUEventLog
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class frmFormatacaoArquivo
    Inherits frmBase

    'Declaração de variáveis form

    ''' <summary>
    ''' TabBoletim keeps its existing entries and gets accepted database fields appended in
    ''' recordset order, followed by the fixed entries.
    ''' </summary>
    Private Sub subMoveCamposBordero()
        '--------------------------------------------------------------------------------
        'Procedure : subMoveCamposBordero
        '--------------------------------------------------------------------------------
        'Efetua a carga dos campos pré- definidos no array TabBoletim e localiza
        'e carrega os dados dos parâmetros dos campos cadastrados que vão ser exportados
        'para a geração do arquivo de retorno.
        '--------------------------------------------------------------------------------

        'Executa a consulta na tabela de Campos que contém os parâmetros dos campos a
        'serem exportados
        glbSQL = "SELECT * FROM CampoBaseDados "
        ' Everything below, including the fixed entries 9001 to 9999, runs only when this call
        ' returns nonzero. On a zero result TabBoletim gets no new entries and snpCampoBaseDados
        ' is not closed here.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRsForwardOnly, glbPlataforma, snpCampoBaseDados) <> 0 Then
            Dim strParametros As String = "" 'Mensagem de erro no caso de os parâmetros do campo serem inválidos
            ' With no rows the loop is skipped, but the fixed entries below are still appended.
            If snpCampoBaseDados.EOF = False Then
                snpCampoBaseDados.MoveLast(0)
                snpCampoBaseDados.MoveFirst()
                Do While Not snpCampoBaseDados.EOF
                    'Verifica se os parâmetros capturados são válidos
                    strParametros = ""
                    ' A row with any of these six columns null is reported and left out of
                    ' TabBoletim. nrTamanho and nrDecimais are not part of this check.
                    If IsNull(snpCampoBaseDados("cdCampo").Value) Then strParametros &= ", Código do campo"
                    If IsNull(snpCampoBaseDados("dsCampo").Value) Then strParametros &= ", Descrição do Campo"
                    If IsNull(snpCampoBaseDados("NmBanco").Value) Then strParametros &= ", Nome do BD"
                    If IsNull(snpCampoBaseDados("nmTabela").Value) Then strParametros &= ", Nome da Tabela"
                    If IsNull(snpCampoBaseDados("nmCampo").Value) Then strParametros &= ", Nome do Campo"
                    If IsNull(snpCampoBaseDados("tpCampo").Value) Then strParametros &= ", Tipo de Campo"
                    If strParametros <> "" Then
                        ' This flag is only ever set to True here and never cleared. One bad row
                        ' is enough to leave it True after the whole load.
                        locParametrosBorderoInvalidos = True
                        ' The list keeps its leading separator. For example, nmTabela and tpCampo
                        ' both null give ", Nome da Tabela, Tipo de Campo".
                        supSMsgBox("Parâmetro(s) do campo " & CStr(snpCampoBaseDados("cdCampo").Value) & " com valores inválidos em: " & strParametros, 48)
                    Else
                        'Incrementa o próximo elemento do vetor TabBoletim
                        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
                        'Carrega o array com os parâmetros para o arquivo de exportação
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = CShort(snpCampoBaseDados("cdCampo").Value)
                        ' NmBanco is required for the row to be accepted, but its value is not
                        ' copied into the entry.
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = CStr(snpCampoBaseDados("dsCampo").Value)
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = CStr(snpCampoBaseDados("nmTabela").Value)
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = CStr(snpCampoBaseDados("tpCampo").Value)
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = CShort(snpCampoBaseDados("nrTamanho").Value)
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = CShort(snpCampoBaseDados("nrDecimais").Value)
                    End If
                    'Move para o próximo campo da tabela de Campos
                    snpCampoBaseDados.MoveNext()
                Loop
            End If
            'Incrementa o próximo elemento do vetor TabBoletim para o campo Data do Sistema
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            ' Fixed entries always come after the database fields, in this order of codes: 9001 to
            ' 9011, then 9013, 9014 and 9999. Code 9012 is never added here.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9001
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Data do Sistema"
            ' 9001, 9002 and 9009 are the only fixed entries that do not set nmTabela.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "D"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            ' idConsistencia and dsIdentificacaoCampo are set only for 9001, 9002 and 9009. The
            ' other fixed entries leave both as they were in the new slot.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idConsistencia = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dtSistema"

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Hora do Sistema
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9002
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Hora do Sistema"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "H"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 5
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idConsistencia = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.nrHoraSistema"
            'Incrementa o próximo elemento do vetor TabBoletim para o campo Zerado
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9003
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Campo Zerado"
            ' All fixed entries other than 9001, 9002 and 9009 name CampoBaseDados as their table.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Brancos
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9004
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Brancos"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Totalizador
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9005
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Campo Totalizador"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            ' This is the only fixed entry with decimals.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 15
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 2

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Número da Sequência
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequência"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Total de Lançamentos
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9007
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Total de Lançamentos"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Tipo de Registro
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9008
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Tipo de Registro"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Data Fim Competência
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9009
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Data Fim Competência"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "D"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idConsistencia = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dtCompetencia"

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Ano de Retenção
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9010
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Ano de Retenção"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 4
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Nome do Arquivo
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9011
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Nome do Arquivo"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 12
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Espécie de Beneficiário
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            ' This entry and 9014 are placed after 9011 with no 9012 between them.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9013
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Espécie de Beneficiário"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Total de Registros
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9014
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Total de Registros"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Incrementa o próximo elemento do vetor TabBoletim para o campo Conteúdo Informado
            ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9999
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Conteúdo Informado"
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
            ' This is the only entry with a blank type and a zero length.
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = " "
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = CShort(0)
            TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

            'Fecha a consulta da tabela de Campos
            snpCampoBaseDados.Close()
        End If
    End Sub

End Class
