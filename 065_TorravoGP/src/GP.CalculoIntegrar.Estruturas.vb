''' <summary>
''' Holds one field's layout for file formatting: its position by line and column, its size,
''' decimals, mask and alignment, the database, table and column it comes from, and its repetition,
''' accumulator and break settings.
''' </summary>
Public Structure glbFormatacaoArquivo
    Dim cdFormatacao As Short
    Dim cdTipoRegistro As Short
    Dim nrSequenciaTipoRegistro As Short
    Dim nrSequencia As Short
    Dim cdCampo As Short
    Dim dsMascaraCampo As String
    Dim nrTamanhoCampo As Short
    Dim nrLinha As Integer
    Dim nrColuna As Integer
    Dim nrDecimaisCampo As Short
    Dim tpCampo As String
    Dim dsCampo As String
    Dim NmBanco As String
    Dim nmTabela As String
    Dim nmCampo As String
    Dim nrRepeticoes As Short
    Dim nrCampoAcumulador As Short
    Dim vlConteudo As Short
    Dim inAlinhamento As String
    Dim nrIndice As Short
    Dim cdVerba As Short
    Dim sqQuebra As Short
End Structure

''' <summary>
''' Repeats most of glbFormatacaoArquivo's fields but drops nrIndice and sqQuebra and adds formula,
''' classification and record-repeat fields. Here nrCampoAcumulador is a Double rather than a Short,
''' so copying 40000.5 into the other structure will not fit in a Short.
''' </summary>
Public Structure glbFormatacaoArquivoGerador
    Dim cdFormatacao As Short
    Dim cdTipoFormatacao As Short
    Dim cdTipoRegistro As Short
    Dim nrSequenciaTipoRegistro As Short
    Dim nrSequencia As Short
    Dim cdCampo As Short
    Dim dsMascaraCampo As String
    Dim nrTamanhoCampo As Short
    Dim nrLinha As Integer
    Dim nrColuna As Integer
    Dim nrDecimaisCampo As Short
    Dim tpCampo As String
    Dim dsCampo As String
    Dim NmBanco As String
    Dim nmTabela As String
    Dim nmCampo As String
    Dim nrRepeticoes As Short
    Dim nrCampoAcumulador As Double
    Dim nrSeqCampoAcumulador As Short
    Dim vlConteudo As Short
    Dim inAlinhamento As String
    Dim cdVerba As Short
    Dim dsFormula As String
    Dim nrClassificacao As Short
    Dim tpClassificacao As Short
    Dim nrTabelaVariavel As Integer
    Dim nrCampoFormula As Integer
    Dim inRepeteRegistro As String
End Structure
