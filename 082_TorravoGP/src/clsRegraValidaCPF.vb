' Validates a person's CPF in three stages. First a generic field check runs through
' clsRegrasUtils.ExecutaValidaCampo, with the person's name attached as extra message content.
' Only if that returns True does the rule run a duplicate-CPF search against an eSocial view, then
' the CPF validity functions. Every problem found adds a message to Relatorio and one to the
' item's error count. The class is a lazily created singleton used through the clsRegra interface,
' and Validar returns True only when the item does not apply.
Imports VBLibrary
Imports SULibrary

Public Class clsRegraValidaCPF
    Implements clsRegra

    Private Shared objSingleton As clsRegraValidaCPF

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraValidaCPF
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraValidaCPF()
        End If
        Return objSingleton
    End Function

    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        ' Carries a query and a column caption to ExecutaValidaCampo, so its message can show the
        ' person's name next to the CPF error.
        Dim objCampoConteudo As New clsCamposExtraMensagem
        Dim objValidaCampo As New clsRegraValidaCampo
        Dim objValidaUtils As New clsRegrasUtils
        Dim CpfInvalido As Boolean
        Dim MensagemCpf As String = ""
        Dim rsCpf As DAORecordset

        If Not objValidaUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then
            Return True
        End If

        objCampoConteudo.ComandoSQL = "SELECT nmPessoa FROM PESSOA WHERE CdPessoa = " & Dados("cdPessoa").Value
        objCampoConteudo.AddCampo("nmPessoa", "Nome Pessoa")
        ' The duplicate and validity checks run only when the generic field check returns True.
        If (objValidaUtils.ExecutaValidaCampo(objValidaCampo, invalidContent, itemValidacao, Dados, Relatorio, "Registro de Contrato vinculado à uma pessoa com CPF inválido: ", objCampoConteudo)) Then
            ' Duplicate rows are reported on their own and do not affect CpfInvalido below.
            ValidarCPFDuplicado(Dados, Relatorio, itemValidacao)
            If (Not supCreateRecordset("SELECT NrCpf, nmPessoa FROM PESSOA WHERE CdPessoa = " & Dados("cdPessoa").Value, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsCpf)) = 0 Then
                ' Both validity functions are always applied. Either one can set CpfInvalido, but
                ' only a single message and a single error are recorded even if both fail.
                If Not ValidaCPFIgual(rsCpf("nrCPF").Value) Then
                    CpfInvalido = True
                    MensagemCpf = rsCpf("nrCPF").Value
                End If
                If Not supValidaCPFString(rsCpf("nrCPF").Value) Then
                    CpfInvalido = True
                    MensagemCpf = rsCpf("nrCPF").Value
                End If

                If CpfInvalido Then
                    Relatorio.AdicionarMensagemRelatorio("CPF Inválido: " & rsCpf("nmPessoa").Value & " - CPF: " & MensagemCpf, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If
            End If
        End If
        ' Every path past the applicability test returns False.
        Return False
    End Function

    ''' <summary>
    ''' Uses only the first EMPRESA row, since rsEmpresa is never advanced. The search runs on
    ''' glbDataBaseODBC, not the company connection used elsewhere.
    ''' </summary>
    Private Sub ValidarCPFDuplicado(ByVal Dados As DAORecordset, ByVal Relatorio As clsRelatorioService, ByVal itemValidacao As clsItemValidacao)

        Dim rsCpfDuplicado As DAORecordset

        Dim rsEmpresa As DAORecordset
        If (Not supCreateRecordset("SELECT cdEmpresa FROM EMPRESA", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsEmpresa)) = 0 Then

            ' Selects this person's view rows whose CPF also appears on another row that differs
            ' in PIS, birth date and name all at once. CPFs equal to 0 are excluded.
            If (Not supCreateRecordset("" &
                                         " SELECT NmPessoa,NrCPF,NrPis,DtNascimento,cdPessoa " &
                                         " FROM GPview_eSocial_EmpresaPessoa EP              " &
                                         " WHERE EP.NrCPF IN(                                " &
                                         "   SELECT NrCPF                                    " &
                                         "   FROM GPview_eSocial_EmpresaPessoa EP1           " &
                                         "   WHERE EP1.NrCPF <> 0                            " &
                                         "   AND EP1.NrCPF = EP.NrCpf                        " &
                                         "   AND EP1.NrPis <> EP.NrPis                       " &
                                         "   AND EP1.DtNascimento <> EP.DtNascimento         " &
                                         "   AND EP1.NmPessoa <> EP.NmPessoa)                " &
                                         " AND cdempresa = " & rsEmpresa("cdEmpresa").Value &
                                         " AND CdPessoa = " & Dados("cdPessoa").Value &
                                         "   ORDER BY NrCPF                                  ", 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsCpfDuplicado)) = 0 Then
                If Not rsCpfDuplicado.EOF Then
                    ' Each matching row adds its own message and its own error, so one person can
                    ' raise several errors here.
                    While Not rsCpfDuplicado.EOF
                        Relatorio.AdicionarMensagemRelatorio("CPF duplicado: " & rsCpfDuplicado("nrCPF").Value & " - " & rsCpfDuplicado("nmPessoa").Value & " - " &
                        rsCpfDuplicado("DtNascimento").Value &
                        " - PIS: " & rsCpfDuplicado("NrPis").Value, itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                        rsCpfDuplicado.MoveNext()
                    End While
                End If
            End If
        End If
    End Sub

End Class
