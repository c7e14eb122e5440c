' Builds the XML for public agents' lotação records. mGeraListaHistoricoLotacaoAgentePublico
' appends one HistoricoLotacaoAgentePublico child, holding the CPF, dates, cargo or função codes
' and optional lotação and retirement data, to a list element the caller passes in.
' GeraLotacaoAgentePublico builds a key with no separators and a semicolon-delimited record. It
' passes both to BaixaLogica to decide whether an element is emitted. It then creates the
' ListaLotacaoAgentePublico container under the header on first use and calls
' mGeraLotacaoAgentePublico. Finally it records the key and record through
' BaixaLogica.InsertBaixaLogicaDados, whichever branch was taken.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports VB = Microsoft.VisualBasic

Partial Friend Class clsGeraAtosPessoal
    Implements IDisposable


    ''' <summary>
    ''' Returns the same list element it received, not the new child. The child is attached to that
    ''' list through CriaElemento's parent argument, so callers chain on the list.
    ''' </summary>
    Public Function mGeraListaHistoricoLotacaoAgentePublico(ByVal parListaHistoricoLotacaoAgentePublico As System.Xml.XmlElement, ByVal parNrCPF As String, ByVal parDataExercicio As String, ByVal parDataLotacao As String, ByVal parcodigoCargo As String, ByVal parTipoCargoFuncao As String, ByVal pardataHistoricoLotacao As String, ByVal parsituacao As String, ByVal parcodigoMunicipioLotacao As String, ByVal parcodigoEntidadeLotacao As String, ByVal partipoAposentadoria As String) As System.Xml.XmlElement
        Dim objHistoricoLotacaoAgentePublico As System.Xml.XmlElement
        Dim objcpf As System.Xml.XmlElement

        objHistoricoLotacaoAgentePublico = glfXml.CriaElemento("HistoricoLotacaoAgentePublico", Nothing, parListaHistoricoLotacaoAgentePublico)


        objcpf = glfXml.CriaElemento("cpf", Nothing, objHistoricoLotacaoAgentePublico)
        glfXml.CriaAtributo(objcpf, "Tipo", "02")
        ' Pads the CPF with zeros and keeps the rightmost 11 characters. For example, "12345"
        ' becomes "00000012345". A value longer than 11 characters loses its leading characters.
        glfXml.CriaElemento("gen:Numero", VB.Right("00000000000000" & parNrCPF, 11), objcpf)


        glfXml.CriaElemento("dataExercicio", VBLibrary.VB6Methods.Format6(parDataExercicio, "yyyy-mm-dd", 0, 0), objHistoricoLotacaoAgentePublico)
        glfXml.CriaElemento("dataLotacao", VBLibrary.VB6Methods.Format6(parDataLotacao, "yyyy-mm-dd", 0, 0), objHistoricoLotacaoAgentePublico)

        ' A type of "3" writes the função tags and any other value writes the cargo tags. The
        ' municipality and entity come from the class's Municipio and Entidade members, not from
        ' parameters.
        If parTipoCargoFuncao = "3" Then
            glfXml.CriaElemento("codigoMunicipioFuncao", Municipio, objHistoricoLotacaoAgentePublico)
            glfXml.CriaElemento("codigoEntidadeFuncao", Entidade, objHistoricoLotacaoAgentePublico)
            glfXml.CriaElemento("codigoFuncao", parcodigoCargo, objHistoricoLotacaoAgentePublico)
        Else
            glfXml.CriaElemento("codigoMunicipioCargo", Municipio, objHistoricoLotacaoAgentePublico)
            glfXml.CriaElemento("codigoEntidadeCargo", Entidade, objHistoricoLotacaoAgentePublico)
            glfXml.CriaElemento("codigoCargo", parcodigoCargo, objHistoricoLotacaoAgentePublico)
        End If

        glfXml.CriaElemento("dataHistoricoLotacao", VBLibrary.VB6Methods.Format6(pardataHistoricoLotacao, "yyyy-mm-dd", 0, 0), objHistoricoLotacaoAgentePublico)
        glfXml.CriaElemento("situacao", parsituacao, objHistoricoLotacaoAgentePublico)

        ' Val returns 0 for empty or non-numeric text, so the lotação municipality and entity are
        ' then left out. The entity is only written together with the municipality.
        If Val(parcodigoMunicipioLotacao) <> 0 Then
            glfXml.CriaElemento("codigoMunicipioLotacao", parcodigoMunicipioLotacao, objHistoricoLotacaoAgentePublico)
            glfXml.CriaElemento("codigoEntidadeLotacao", parcodigoEntidadeLotacao, objHistoricoLotacaoAgentePublico)
        End If

        ' The retirement type is emitted only when situacao is numerically 2. For example, "02"
        ' qualifies through Val.
        If Val(parsituacao) = 2 Then
            glfXml.CriaElemento("tipoAposentadoria", partipoAposentadoria, objHistoricoLotacaoAgentePublico)
        End If

        mGeraListaHistoricoLotacaoAgentePublico = parListaHistoricoLotacaoAgentePublico
    End Function

    Public Sub GeraLotacaoAgentePublico(ByRef parElemento As System.Xml.XmlElement, _
                                        ByRef parElementoListaLotacaoAgentePublico As System.Xml.XmlElement, _
                                            ByVal parcdEmpresa As Short, _
                                            ByVal parCdCargo As Short, _
                                            ByVal parcdCPF As String, _
                                            ByVal pardtLotacao As Date, _
                                            ByVal partpCargo As String, _
                                            ByVal parinSitRemun As Short, _
                                        ByVal pardsLocal As String, ByVal parFuncaoGoverno As Short, _
                                        ByVal parFormaProvimento As String, ByVal parDataExercicio As Date, ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, _
                                            ByVal parIDBaixaLogica As Integer, _
                                            ByVal parElementoCabecalho As System.Xml.XmlElement,
                                            ByRef locHouveMovimento As Boolean, _
                                            Optional ByVal cdCargoImpTce As String = "", _
                                            Optional ByVal EnviarDadosParaArquivo As Boolean = True)

        Dim lcCdCargoPCTCofV3 As String
        Dim lcCdCargoTCEG As String

        ' Both variables start with the same company and cargo concatenation. Only the TCE copy
        ' may later be replaced by cdCargoImpTce in the XML.
        lcCdCargoPCTCofV3 = ConcatenaEmpresaCargo(parcdEmpresa, parCdCargo)
        lcCdCargoTCEG = lcCdCargoPCTCofV3

        Dim vlCodigoRegistro As String
        ' The record is a semicolon-terminated list: CPF, lotação date, cargo type, a fixed "0",
        ' cargo code, remuneration situation, place, government function, provimento form and
        ' exercise date.
        vlCodigoRegistro = parcdCPF + ";" + CStr(pardtLotacao) + ";"

        Dim lcCodigoRegistroBaixaLogica As String
        ' The key joins its parts without separators. The remuneration situation is appended only
        ' when it is greater than zero, so 0 and negative values add nothing.
        lcCodigoRegistroBaixaLogica = CStr(parcdEmpresa) + parcdCPF + CStr(pardtLotacao) + CStr(parCdMatricula) + CStr(parSqContrato) + lcCdCargoPCTCofV3 + parFormaProvimento & IIf(parinSitRemun > 0, parinSitRemun, "")

        Dim vlLabels As String
        vlLabels = "CPF;Data Lotacao;Tipo do Cargo;Codigo do Cargo,Situacao;Funcao de Governo;Forma de Provimento;Data do Exercicio"

        vlCodigoRegistro = vlCodigoRegistro + partpCargo + ";" + "0" & ";"
        vlCodigoRegistro = vlCodigoRegistro + lcCdCargoPCTCofV3 + ";" + CStr(parinSitRemun) & ";"
        vlCodigoRegistro = vlCodigoRegistro + pardsLocal + ";" + CStr(If(Not IsNull(parFuncaoGoverno), parFuncaoGoverno, 0)) & ";"
        vlCodigoRegistro = vlCodigoRegistro + parFormaProvimento + ";" + CStr(parDataExercicio) & ";"

        ' When EnviarDadosParaArquivo is False, no XML is produced and locHouveMovimento is left
        ' unchanged, but the record is still inserted at the end.
        If EnviarDadosParaArquivo Then

            If BaixaLogica.EnviaDadoParaArquivo(lcCodigoRegistroBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, vlCodigoRegistro) Then
                ' The XML element is generated only when EnviaDadoParaArquivo returns True and
                ' VerificaRegistros returns False for this key and record.
                If Not BaixaLogica.VerificaRegistros(parIDBaixaLogica, BaixaLogica.LOTACAO_AGENTES_PUBLICOS, lcCodigoRegistroBaixaLogica, vlLabels, vlCodigoRegistro) Then

                    ' The list container is created lazily under the header on the first generated
                    ' lotação. Because the parameter is ByRef, later calls reuse the same
                    ' container instead of adding another.
                    If parElementoListaLotacaoAgentePublico Is Nothing Then
                        parElementoListaLotacaoAgentePublico = glfXml.CriaElemento("ListaLotacaoAgentePublico", Nothing, parElementoCabecalho)
                    End If

                    Dim codigoCargoTCEParaOXML As String

                    codigoCargoTCEParaOXML = lcCdCargoTCEG
                    If Not String.IsNullOrEmpty(cdCargoImpTce) Then
                        codigoCargoTCEParaOXML = cdCargoImpTce
                    End If

                    ' The cargo type is passed in two consecutive argument positions. The cargo
                    ' code is the import override when given, otherwise the concatenated code.
                    parElemento = mGeraLotacaoAgentePublico(parElementoListaLotacaoAgentePublico, parcdCPF, pardtLotacao, _
                                                            partpCargo, partpCargo, codigoCargoTCEParaOXML, CStr(parinSitRemun), pardsLocal, If(Not IsNull(parFuncaoGoverno), parFuncaoGoverno, 0), _
                                                            parFormaProvimento, parDataExercicio)


                    ' This flag is only ever set to True here and never reset, so the caller can
                    ' accumulate it across many calls.
                    locHouveMovimento = True

                End If
            End If

        End If

        ' Runs on every path, including when no XML was generated or sending to the file was
        ' disabled.
        BaixaLogica.InsertBaixaLogicaDados(parIDBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, lcCodigoRegistroBaixaLogica, vlCodigoRegistro)

    End Sub

End Class
