' Validates a person's address one field per call, the field chosen by itemValidacao.Campo.
' Validar loads the address with a single query that joins the person's own address record and the
' street tables, then applies the check for the requested field to each row, returning False at
' the first problem after adding a report line and an error. A missing address is reported only
' once per person across successive calls through cdUltimaPessoa, held in the singleton, so
' checking several fields of one person does not repeat that message.
Imports GP.Base
Imports VBLibrary
Imports SULibrary


Public Class clsRegraEndereco
    Implements clsRegra

    ''' <summary>
    ''' Code of the last person reported as having no address; it lives in the shared instance and
    ''' survives between calls. Only the latest person is remembered: if A and B both lack an
    ''' address, calls for A, B, A report A twice.
    ''' </summary>
    Private cdUltimaPessoa As Integer

    Private Shared objSingleton As clsRegraEndereco

    Private Sub New()
        cdUltimaPessoa = 0
    End Sub

    Public Shared Function getInstance() As clsRegraEndereco
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraEndereco()
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim rs As DAORecordset
        Dim objRegraValidaCampo As New clsRegraValidaCampo
        Dim objRegrasUtils As New clsRegrasUtils

        If Not objRegrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then Return True
        ' COALESCE takes, per column, the first non-null source: the description comes from
        ' ENDERECOPESSOA before LOGRADOURO, while CEP, type code and bairro come from the
        ' POSICAOLOGRADOURO side first. The left joins keep the person row with no address at all,
        ' so a null DsEndereco means no source had a description.
        If supCreateRecordset(("SELECT P.cdPessoa," & vbCrLf & _
                              " P.nmPessoa," & vbCrLf & _
                              " P.CdLogradouro," & vbCrLf & _
                              " P.DsComplLogradouro," & vbCrLf & _
                              " P.NrEndereco," & vbCrLf & _
                              " COALESCE(E.DsEndereco, L.nmLogradouro) as DsEndereco," & vbCrLf & _
                              " COALESCE(PL.cdCep, E.CdCep) as cdCep," & vbCrLf & _
                              " COALESCE(B.nmBairro, BEP.nmBairro) as nmBairro," & vbCrLf & _
                              " COALESCE(TL.naTipoLogradouro,TLEP.naTipoLogradouro) as tpLogradPes," & vbCrLf & _
                              " COALESCE(PL.cdTipoLogradouro, E.cdTipoLogradouro) as cdTipoLogradouro," & vbCrLf & _
                              " P.CdMunicipio," & vbCrLf & _
                              " P.cdUF" & vbCrLf & _
                              " FROM PESSOA P" & vbCrLf & _
                              "      LEFT JOIN ENDERECOPESSOA E ON P.cdPessoa = E.cdPessoa" & vbCrLf & _
                              "      LEFT JOIN LOGRADOURO L ON L.cdPais = P.cdPais AND L.cdUF = P.cdUF AND L.cdMunicipio = P.cdMunicipio AND L.cdLogradouro = P.cdLogradouro" & vbCrLf & _
                              "      LEFT JOIN POSICAOLOGRADOURO PL ON PL.cdPais = P.cdPais AND PL.cdUF = P.cdUF AND PL.cdMunicipio = P.cdMunicipio AND PL.cdLogradouro = P.cdLogradouro AND PL.nrSegmento = P.nrSegmento" & vbCrLf & _
                              "      LEFT JOIN BAIRRO B ON B.cdPais = P.cdPais AND B.cdUF = P.cdUF AND B.cdMunicipio = P.cdMunicipio AND B.cdBairro = PL.cdBairro" & vbCrLf & _
                              "      LEFT JOIN BAIRRO BEP ON BEP.cdPais = P.cdPais AND BEP.cdUF = P.cdUF AND BEP.cdMunicipio = P.cdMunicipio AND BEP.cdBairro = E.cdBairro" & vbCrLf & _
                              "      LEFT JOIN TIPOLOGRADOURO TL ON TL.cdTipoLogradouro = PL.cdTipoLogradouro" & vbCrLf & _
                              "      LEFT JOIN TIPOLOGRADOURO TLEP ON TLEP.cdTipoLogradouro = E.cdTipoLogradouro" & vbCrLf & _
                              " WHERE P.cdPessoa = " & dados("cdPessoa").Value), 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) <> sucOK Then
            ' A failed query is treated as a pass and writes no message.
            Return True
        End If

        ' No rows comes back only when no PESSOA row matches; that case is reported like a missing
        ' address.
        If Not rs.EOF() Then
            'O Funcionário possui endereço
            While Not rs.EOF()

                'Obtem o Endereçamento do Funcionário
                If IsNull(rs("DsEndereco").Value) Then
                    'Não existe endereço cadastrado, que haja algum Logradouro que obtenha tal informação

                    If cdUltimaPessoa <> dados("cdPessoa").Value Then
                        ' Recording the person before reporting makes the next field checked for
                        ' the same person skip this message.
                        cdUltimaPessoa = dados("cdPessoa").Value

                        Relatorio.AdicionarMensagemRelatorio("Pessoa sem Endereço informado.", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If
                    ' False is still returned for each such call even when the message is not
                    ' repeated.
                    Return False
                Else
                    ' A person with more than one ENDERECOPESSOA row yields several rows; each is
                    ' checked, but the first failing one ends the call.
                    If itemValidacao.Campo = "Pessoa.CdLogradouro" Then
                        'Não há um Linha específica para esta validação e sim parcial dentro da TIPOLOGRADOURO..
                        If IsNull(rs("cdTipoLogradouro").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Tipo de Logradouro não informado.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                            Return False
                        Else
                            ' The type's abbreviation naTipoLogradouro must match a DS_SIGLA in
                            ' eSocial_TIPO_LOGRADOURO; this query runs on glbDataBaseODBC, not the
                            ' company database used above.
                            If Not supExisteSQL("SELECT DS_SIGLA FROM eSocial_TIPO_LOGRADOURO ES, TIPOLOGRADOURO TL WHERE ES.DS_SIGLA = TL.naTipoLogradouro AND TL.cdTipoLogradouro = " & CLng(rs("cdTipoLogradouro").Value), _
                                    sucOK, glbDataBaseODBC) Then
                                Relatorio.AdicionarMensagemRelatorio("Tipo de Logradouro não informado ou Descrição Abreviada cadastrada incorretamente na funcionalidade Tipo de Logradouro.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                        End If
                    ElseIf itemValidacao.Campo = "DsEndereco" Then
                        If IsNull(rs("DsEndereco").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Campo Endereço não informado.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                            Return False
                        Else
                            ' A description made only of spaces counts as not informed.
                            If Trim(rs("DsEndereco").Value) = "" Then
                                Relatorio.AdicionarMensagemRelatorio("Campo Endereço não informado.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                        End If
                    ElseIf itemValidacao.Campo = "CdCep" Then
                        If IsNull(rs("cdCep").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Campo CEP não informado.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                            Return False
                        Else
                            If Not VB6Methods.IsNumeric6(rs("cdCep").Value) Then
                                Relatorio.AdicionarMensagemRelatorio("Campo CEP inválido.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            Else
                                ' The CEP must be numeric and non-zero: "00000000" is numeric, but
                                ' Val gives 0, so it is reported as invalid.
                                If Val(rs("cdCep").Value) = 0 Then
                                    Relatorio.AdicionarMensagemRelatorio("Campo CEP inválido.", itemValidacao.GetToaster)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                    Return False
                                End If
                            End If
                        End If
                    ElseIf itemValidacao.Campo = "CdCidadeLogradouro" Then
                        'Verifica se a cidade é valida
                        If Not objRegrasUtils.CidadeExiste(rs("cdMunicipio").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Código de Município não preenchido ou inválido. (" & rs("cdMunicipio").Value & ")", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                            Return False
                        End If
                    ElseIf itemValidacao.Campo = "SgEstadoLogradouro" Then
                        ' Only a blank UF is rejected here.
                        If Trim(rs("cdUF").Value) = "" Then
                            Relatorio.AdicionarMensagemRelatorio("UF do Município inválida ou não informada.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                            Return False
                        End If
                    End If
                End If

                rs.MoveNext()

            End While

        Else
            'Caso seja a primeira vez que esse func está sendo processado..
            If cdUltimaPessoa <> dados("cdPessoa").Value Then
                ' The first call for this person reports the missing address; later calls for the
                ' same person only return False.
                cdUltimaPessoa = dados("cdPessoa").Value

                Relatorio.AdicionarMensagemRelatorio("Pessoa sem Endereço informado.", itemValidacao.GetToaster)
                itemValidacao.AumentaQuantidadeErros(1)

            End If
            Return False
        End If
     End Function
End Class
