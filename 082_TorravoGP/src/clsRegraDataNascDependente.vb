' Checks dependents' birth dates in two passes over GetDependentes results. The pass with the flag
' False reports dependents with no date or with 1900-01-01; the pass with True reports dependents
' born before the person being validated. Each finding adds one report line naming the dependent
' and one error.
Imports VBLibrary
Imports GP.Base

Public Class clsRegraDataNascDependente
    Implements clsRegra
    Private Shared objSingleton As clsRegraDataNascDependente

    Private Sub New()
    End Sub

    Public Shared Function getInstance() As clsRegraDataNascDependente
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraDataNascDependente()
        End If
        Return objSingleton
    End Function
    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objRegraValidaCampo As New clsRegraValidaCampo
        Dim blnResultado As Boolean
        Dim rsDependente As DAORecordset
        Dim objRegrasUtils As New clsRegrasUtils

        'Checa se existe algo impeditivo para validação
        If Not objRegrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then Return True

        'Seleciona todos os Filhos não desligados do funcionário 
        rsDependente = objRegrasUtils.GetDependentes(CInt(Dados("cdPessoa").Value), False)

        While Not rsDependente.EOF()

            'Verifica se a data de nascimento do Dependente é válida
            If IsNull(rsDependente("DtNascimento").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Data de nascimento do Dependente não informada. Dependente: " & rsDependente("nmPessoa").Value, itemValidacao.GetToaster)
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf VB6Methods.Format6(rsDependente("DtNascimento").Value, "YYYY-MM-DD", 0, 0) = "1900-01-01" Then
                Relatorio.AdicionarMensagemRelatorio("Dependente com data de nascimento incorreta. Dependente: " & rsDependente("nmPessoa").Value & " - " & rsDependente("DtNascimento").Value, itemValidacao.GetToaster)
                itemValidacao.AumentaQuantidadeErros(1)
            End If
            rsDependente.MoveNext()
        End While

        'Seleciona todos os Filhos desligados do funcionário 
        rsDependente = objRegrasUtils.GetDependentes(CInt(Dados("cdPessoa").Value), True)

        While Not rsDependente.EOF()
            'Verifica se é Dependente  e se data de nascimento < data nasc funcionario
            If Not IsNull(rsDependente("DtNascimento").Value) Then
                ' Zero-padded year-month-day strings sort in date order, so a text comparison is
                ' enough: a dependent born "1985-03-10" against a titular born "1990-07-01" is
                ' reported. The titular's date is read again from the person table for each
                ' dependent, and a dependent with no date is skipped in this pass.
                If VB6Methods.Format6(rsDependente("DtNascimento").Value, "YYYY-MM-DD", 0, 0) < VB6Methods.Format6(objRegrasUtils.GetCampoTabelaPessoa("DtNascimento", CInt(Dados("cdPessoa").Value)), "YYYY-MM-DD", 0, 0) Then

                    Relatorio.AdicionarMensagemRelatorio("Dependente Filho(a) com data de nascimento menor do que do Titular. Dependente: " & rsDependente("nmPessoa").Value & " - " & rsDependente("DtNascimento").Value, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If
            End If
            rsDependente.MoveNext()
        End While

        Return blnResultado
    End Function
End Class
