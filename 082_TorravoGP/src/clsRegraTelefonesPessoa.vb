' Checks a person's landline, area code and mobile numbers. Validar runs the shared field-content
' check from clsRegraValidaCampo, through ExecutaValidaCampo, on each of the three PESSOA columns
' in turn and stops at the first that fails. It then re-reads the row and reports numbers shorter
' than ten digits. The single instance is created lazily and reached through getInstance.
Imports GP.DAO
Imports VBLibrary
Imports GP.Comum
Imports SULibrary


Public Class clsRegraTelefonesPessoa
    Implements clsRegra

    ''' <summary>
    ''' Created on the first getInstance call and returned on every later one.
    ''' </summary>
    Private Shared objSingleton As clsRegraTelefonesPessoa
    Private Sub New()
    End Sub

    Public Shared Function getInstance() As clsRegraTelefonesPessoa

        If objSingleton Is Nothing Then objSingleton = New clsRegraTelefonesPessoa

        getInstance = objSingleton

    End Function


    ''' <summary>
    ''' Returns True only when ValidaConteudoInvalido declines the item; every other path, including
    ''' finding no problem, returns the default False.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As VBLibrary.DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements Torravo.GP.clsRegra.Validar

        Dim objRegra As New clsRegraValidaCampo
        Dim objUtils As New clsRegrasUtils
        Dim rsTelefones As DAORecordset

        If objUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) = False Then
            Validar = True
            Exit Function
        End If

        ' Campo and CampoDescricao are overwritten on the ByRef itemValidacao before each check,
        ' so the caller finds NrCelular left in them afterwards.
        itemValidacao.Campo = "NrFone"
        itemValidacao.CampoDescricao = "Telefone"
        If objUtils.ExecutaValidaCampo(objRegra, invalidContent, itemValidacao, dados, Relatorio, "Número Telefone inválido: ", Nothing) = False Then Exit Function

        itemValidacao.Campo = "NrDDD"
        itemValidacao.CampoDescricao = "DDD"
        If objUtils.ExecutaValidaCampo(objRegra, invalidContent, itemValidacao, dados, Relatorio, "Número DDD inválido: ", Nothing) = False Then Exit Function

        itemValidacao.Campo = "NrCelular"
        itemValidacao.CampoDescricao = "Celular"
        If objUtils.ExecutaValidaCampo(objRegra, invalidContent, itemValidacao, dados, Relatorio, "Número Celular inválido: ", Nothing) = False Then Exit Function


        If Not supCreateRecordset("SELECT NrDDD,NrFone,NrCelular FROM PESSOA WHERE cdPessoa = " & dados("cdPessoa").Value, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, rsTelefones) Then Exit Function
        Dim qtdeCarac As Int16
        Dim qtdeCaracCelular As Int16

        ' Area code and number are measured together: DDD 11 with 1234567 gives 9 characters and
        ' is reported, while 11 with 12345678 gives 10 and passes.
        qtdeCarac = VB6Methods.Len6(Trim(rsTelefones("NrDDD").Value) & Trim(rsTelefones("NrFone").Value))
        qtdeCaracCelular = VB6Methods.Len6(Trim(rsTelefones("NrCelular").Value))
        ' Requiring more than 2 skips an area code on its own; the inner test also skips an empty
        ' or "0" number.
        If qtdeCarac > 2 And qtdeCarac < 10 Then
            If VB6Methods.Len6(Trim(rsTelefones("NrFone").Value)) > 0 And Not Trim(rsTelefones("NrFone").Value) = "0" Then
                Relatorio.AdicionarMensagemRelatorio("Telefone com menos de 10 dígitos informado " & rsTelefones("NrDDD").Value & rsTelefones("NrFone").Value, itemValidacao.GetToaster())
                itemValidacao.AumentaQuantidadeErros(1)
            End If

        End If

        ' Mobile numbers of 2 to 9 characters after trimming are reported; a single character such
        ' as 5 is not.
        If qtdeCaracCelular > 1 And qtdeCaracCelular < 10 Then
            If Not Trim(rsTelefones("NrCelular").Value) = "0" Then
                Relatorio.AdicionarMensagemRelatorio("Celular com menos de 10 dígitos informado " & rsTelefones("NrCelular").Value, itemValidacao.GetToaster())
                itemValidacao.AumentaQuantidadeErros(1)
            End If

        End If

    End Function


End Class
