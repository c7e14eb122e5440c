' Validates the responsible-person record registered for cdProcesso 7, reading only the first row
' returned, and reports a missing record as one error. A contact phone is required: with no
' cellphone a landline with DDD is mandatory, otherwise the cellphone is checked instead. In
' either case DDD plus number must reach 10 characters. Name and CPF are then required and checked
' for invalid values, while the e-mail is validated only when filled. Every problem is reported
' under "Cadastro" and adds one to the item's error count.
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Class clsRegraResponsavel
    Implements clsRegra

    Public Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objregras = New clsRegrasUtils
        Dim rst As DAORecordset, sDDDTelRespons As String = "", sCelRespons As String = ""
        Dim vTelefone(2) As String, stitTelefone(2) As String
        Dim i As Int16, j As Int16

        ' Only the first row is examined; any further rows for cdProcesso 7 are ignored.
        If supCreateRecordset("SELECT * FROM Responsavel WHERE cdProcesso=7", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
            If rst.EOF Then
                Call Relatorio.AdicionarMensagemRelatorio("Não consta cadastrado o Responsável para o eSocial.", "Cadastro")
                Call itemValidacao.AumentaQuantidadeErros(1)
            Else
                ' The landline text is built only when both parts exist and otherwise stays empty.
                ' A missing landline therefore also fails the length check below, giving two
                ' errors.
                If Not IsNull(rst("nrDDDRespons").Value) And Not IsNull(rst("nrFoneRespons").Value) Then
                    sDDDTelRespons = Trim(rst("nrDDDRespons").Value) + Trim(rst("nrFoneRespons").Value)
                End If
                sCelRespons = Trim(rst("NrDDDCelular").Value) & Trim(rst("NrFoneCelular").Value)
                ' A combined length of 2 or less, such as a DDD with no number, counts as no
                ' cellphone, so the landline becomes mandatory.
                If Len(sCelRespons) <= 2 Then
                    'checa o Telefone
                    If IsNull(rst("nrDDDRespons").Value) Or IsNull(rst("nrFoneRespons").Value) Then
                        Call Relatorio.AdicionarMensagemRelatorio("Campo DDD e Telefone deve ser informado para Responsável eSocial, está nulo. ", "Cadastro")
                        Call itemValidacao.AumentaQuantidadeErros(1)
                    Else
                        If objregras.IsInvalidValue(rst, "nrDDDRespons") Then
                            Call Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo DDD Telefone para Responsável eSocial.", "Cadastro")
                            Call itemValidacao.AumentaQuantidadeErros(1)
                        End If
                        If objregras.IsInvalidValue(rst, "nrFoneRespons") Then
                            Call Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo Telefone para Responsável eSocial.", "Cadastro")
                            Call itemValidacao.AumentaQuantidadeErros(1)
                        End If
                    End If
                    ' DDD and number are trimmed and joined before counting: "11" plus an 8-digit
                    ' number gives 10 and passes, while a 7-digit number gives 9 and fails.
                    If Len(sDDDTelRespons) < 10 Then
                        Call Relatorio.AdicionarMensagemRelatorio("Telefone informado com menos de 10 dígitos para Responsável eSocial, " & rst("nrDDDRespons").Value & rst("nrFoneRespons").Value, "Cadastro")
                        Call itemValidacao.AumentaQuantidadeErros(1)
                    End If
                End If

                ' When a cellphone is present the landline is not checked at all, even if it is
                ' filled in.
                If Len(sCelRespons) > 2 Then
                    If objregras.IsInvalidValue(rst, "NrDDDCelular") Then
                        Call Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo DDD Celular para Responsável eSocial.", "Cadastro")
                        Call itemValidacao.AumentaQuantidadeErros(1)
                    End If
                    If objregras.IsInvalidValue(rst, "NrFoneCelular") Then
                        Call Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo Celular para Responsável eSocial.", "Cadastro")
                        Call itemValidacao.AumentaQuantidadeErros(1)
                    End If
                    ' The same 10-character minimum applies: "11" plus a 7-digit cellphone number
                    ' gives 9 and is reported.
                    If Len(sCelRespons) > 2 And Len(sCelRespons) < 10 Then
                        Call Relatorio.AdicionarMensagemRelatorio("Celular informado com menos de 10 dígitos para Responsável eSocial, " & rst("NrDDDCelular").Value & rst("NrFoneCelular").Value, "Cadastro")
                        Call itemValidacao.AumentaQuantidadeErros(1)
                    End If
                End If
                ' Despite the array name, these entries are the name, CPF and e-mail columns, each
                ' with its fallback label.
                vTelefone(0) = "nmResponsavel" : stitTelefone(0) = "Nome"
                vTelefone(1) = "nrCPF" : stitTelefone(1) = "CPF"
                vTelefone(2) = "dsEmailRespons" : stitTelefone(2) = "E-mail"

                For i = 0 To UBound(vTelefone)
                    ' A null e-mail is accepted; only a filled one is validated, after trimming.
                    If Not IsNull(rst(vTelefone(i)).Value) And vTelefone(i) = "dsEmailRespons" Then
                        If Not supValidaEmail(Trim(rst(vTelefone(i)).Value)) Then
                            Call Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo " & objregras.GetDescricaoCampo(vTelefone(i), "Responsavel", stitTelefone(i)) & ": " & Trim(rst(vTelefone(i)).Value), "Cadastro")
                            Call itemValidacao.AumentaQuantidadeErros(1)
                        End If
                    End If
                    ' Name and CPF are mandatory, and null and invalid values get separate
                    ' messages.
                    If vTelefone(i) = "nmResponsavel" Or vTelefone(i) = "nrCPF" Then
                        If IsNull(rst(vTelefone(i)).Value) Then
                            Call Relatorio.AdicionarMensagemRelatorio(objregras.GetDescricaoCampo(vTelefone(i), "Responsavel", stitTelefone(i)) & " está nulo.", "Cadastro")
                            Call itemValidacao.AumentaQuantidadeErros(1)

                        ElseIf objregras.IsInvalidValue(rst, vTelefone(i)) Then
                            Call Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo " & objregras.GetDescricaoCampo(vTelefone(i), "Responsavel", stitTelefone(i)) & ": " & Trim(rst(vTelefone(i)).Value), "Cadastro")
                            Call itemValidacao.AumentaQuantidadeErros(1)
                        End If
                    End If
                Next

            End If
        End If

    End Function

End Class
