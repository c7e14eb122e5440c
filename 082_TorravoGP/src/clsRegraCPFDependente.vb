' Reports each dependent of the person whose CPF is missing, non-numeric, zero or rejected by
' ValidaCPFIgual or supValidaCPFString. Validar first asks ValidaConteudoInvalido whether
' validation may go on, then walks the GetDependentes recordset and folds every failing check for
' one dependent into a single report line and one error.
Imports VBLibrary
Imports GP.Base
Imports SULibrary

Public Class clsRegraCPFDependente
    Implements clsRegra
    Private Shared objSingleton As clsRegraCPFDependente

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Creates the instance on the first call and hands back the same object afterwards; the
    ''' private constructor leaves this as the only way to get one.
    ''' </summary>
    Public Shared Function getInstance() As clsRegraCPFDependente
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraCPFDependente()
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objRegraValidaCampo As New clsRegraValidaCampo
        Dim blnResultado As Boolean
        Dim rsDependente As DAORecordset
        Dim objRegrasUtils As New clsRegrasUtils
        Dim objCamposExtraMensagem As New clsCamposExtraMensagem
        Dim blnInvalido As Boolean
        Dim strCampoInvalido As String
        
        strCampoInvalido = ""

        'Checa se existe algo impeditivo para validação
        If Not objRegrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then Return True
        
        'Seleciona todos os Filhos não desligados do funcionário 
        rsDependente = objRegrasUtils.GetDependentes(CInt(Dados("cdPessoa").Value), False)

        While Not rsDependente.EOF()
            
            ' Both values are reset for each dependent so a bad CPF does not mark the dependents
            ' that follow.
            blnInvalido = False
            strCampoInvalido = ""

            'Verifica se o CPF é válido
            If IsNull(rsDependente("nrCPF").Value) Then
                blnInvalido = True
                strCampoInvalido = "(não preenchido)"
            ElseIf Not VB6Methods.IsNumeric6(rsDependente("nrCPF").Value) Then
                blnInvalido = True
                strCampoInvalido = rsDependente("nrCPF").Value
            ElseIf rsDependente("nrCPF").Value = 0 Then
                blnInvalido = True
                strCampoInvalido = "(zero)"
            End If
            
            ' These two checks run after the null, numeric and zero chain rather than inside it,
            ' so when several fail, the later one overwrites the text chosen above.
            If Not ValidaCPFIgual(rsDependente("nrCPF").Value) Then
                blnInvalido = True
                strCampoInvalido = rsDependente("nrCPF").Value
            End If

            If Not supValidaCPFString(rsDependente("nrCPF").Value) Then
                blnInvalido = True
                strCampoInvalido = rsDependente("nrCPF").Value
            End If

            ' One message and one error per dependent however many checks failed, e.g. a CPF that
            ' fails both the zero test and supValidaCPFString is counted once.
            If blnInvalido Then
                Relatorio.AdicionarMensagemRelatorio("Dependente com CPF inválido. Dependente: " & rsDependente("nmPessoa").Value & " - CPF: " & strCampoInvalido, itemValidacao.GetToaster)
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            rsDependente.MoveNext()
        End While

        Return blnResultado
    End Function
End Class
