' Reads an XBRL GL instance into a ListaImportacaoDTO with a forward-only XML reader. Inicializar
' stores the file name and the target DTO, and LerXbrl opens the file through LeitorXML and calls
' ProcessarXBRL. ProcessarXBRL streams the document and takes the entity identifier and the period
' as they pass. On reaching the entry header, it loads that subtree and turns each child entry
' into one Adicionar call. Malformed XML is reported through the caller's StringBuilder with a
' False result, and other exceptions are rethrown wrapped.
Imports JALVIVIK.Xbrl.XmlProxy
Imports System.Linq

Friend Class LeitorXbrl

    ''' <summary>
    ''' Qualified names built from these two prefixes are compared against Reader.Name, so they
    ''' match only when the file uses the prefixes xbrli and gl-cor. The other names are compared as
    ''' local names and do not depend on prefixes.
    ''' </summary>
    Private _xbrli As String = "xbrli"
    Private _core As String = "gl-cor"
    Private _identifier As String = "identifier"
    Private _instant As String = "instant"

    Private _entryHeader As String = "entryHeader"
    Private _lineNumberCounter As String = "lineNumberCounter"


    Private _account As String = "account"
    Private _accountMainID As String = "accountMainID"
    Private _accountSub As String = "accountSub"
    Private _accountSubID As String = "accountSubID"
    Private _accountSubType As String = "accountSubType"

    Private _amount As String = "amount"
    Private _debitCreditCode As String = "debitCreditCode"

    Private _xbrlInfo As String = "xbrlInfo"
    Private _xbrlInclude As String = "xbrlInclude"

    Private glfImportacaoMSC As ListaImportacaoDTO

    Private glfNomeArquivo As String

    Sub Inicializar(ByVal parArquivo As String, ByVal parDadosImportacaoDTO As ListaImportacaoDTO)

        glfNomeArquivo = parArquivo

        If (String.IsNullOrEmpty(parArquivo)) Then

            Throw New InvalidProgramException("Nome do arquivo não informado (LeitorXBRL).")

        End If


        If (parDadosImportacaoDTO Is Nothing) Then

            Throw New NullReferenceException("Argumento DadosImportacaoDTO não informado.")

        End If


        glfImportacaoMSC = parDadosImportacaoDTO


    End Sub

    ''' <summary>
    ''' Only an XmlException becomes a message plus False. A conversion failure or a duplicate
    ''' dictionary key surfaces as the wrapping Exception instead.
    ''' </summary>
    Function LerXbrl(ByRef parMensagens As System.Text.StringBuilder) As Boolean

        Dim _Reader As JALVIVIK.Xbrl.XmlProxy.LeitorXML = New JALVIVIK.Xbrl.XmlProxy.LeitorXML()

        Try

            _Reader.Inicializar(glfNomeArquivo)

            Dim retorno As Boolean = ProcessarXBRL(_Reader)

            _Reader.Finalizar()

            Return retorno

        Catch ex As System.Xml.XmlException

            parMensagens.AppendLine(String.Format("A estrutura do arquivo XBRL é inválida. {0}.", ex.Message))

            Return False

        Catch ex As Exception

            Throw New Exception("Erro de Estrutura do Arquivo XBRL", ex)

        End Try


    End Function

    Private Function ProcessarXBRL(ByVal parLeitorXML As LeitorXML) As Boolean

        parLeitorXML.Reader.MoveToContent()

        While parLeitorXML.Reader.Read()


            If (parLeitorXML.Reader.NodeType = System.Xml.XmlNodeType.Element AndAlso parLeitorXML.Reader.Name = String.Format("{0}:{1}", _xbrli, _identifier)) Then

                ' The entity is stored exactly as read, without trimming or case change.
                glfImportacaoMSC.Entidade = parLeitorXML.Reader.ReadElementContentAsString()

            ElseIf (parLeitorXML.Reader.NodeType = System.Xml.XmlNodeType.Element AndAlso parLeitorXML.Reader.Name = "gl-bus:periodIdentifier") Then

                ' Expects text like "2021-03-31": characters 5-6 give month 3 and characters 0-3
                ' give year 2021. Shorter or non-numeric text makes the conversion throw.
                Dim ano = parLeitorXML.Reader.ReadElementContentAsString()
                glfImportacaoMSC.MesProcessado = CInt(ano.Substring(5, 2))
                glfImportacaoMSC.AnoProcessado = CShort(ano.Substring(0, 4))

            ElseIf (parLeitorXML.Reader.IsStartElement() AndAlso parLeitorXML.Reader.Name = String.Format("{0}:{1}", _core, _entryHeader)) Then

                ' ReadFrom loads the whole header subtree into memory and moves the reader past
                ' it.
                Dim detalhes = CType(XElement.ReadFrom(parLeitorXML.Reader), XElement)

                Dim results = From entreyDetail In detalhes.Elements() Select entreyDetail


                For Each result In results

                    Dim conta As String = String.Empty

                    Dim v_Aux_ValorMovimentacao As Decimal = 0

                    Dim v_aux_FonteFP As String = String.Empty
                    Dim v_aux_NaturezaMovimento As String = String.Empty


                    Dim elementosComuns As Dictionary(Of String, String) = New Dictionary(Of String, String)

                    Dim _numlinha As Long = 0

                    Dim subItem = result.Elements()

                    For Each el In subItem

                        Dim Key = el.Name.LocalName

                        If (Key = _lineNumberCounter) Then

                            Long.TryParse(el.Value, _numlinha)
                        Else
                            If (Key = _account) Then

                                Dim subItemInternosConta = el.Elements()
                                Dim subItemInternos = From accs In subItemInternosConta Select accs

                                For Each acc In subItemInternos

                                    Dim key2 = acc.Name.LocalName

                                    If (key2 = _accountMainID) Then

                                        conta = acc.Value.Trim()
                                    ElseIf key2 = _accountSub

                                        Dim tagAccount As String = String.Empty
                                        Dim txtCodigo As String = String.Empty

                                        For Each elSub In acc.Elements()

                                            Select Case elSub.Name.LocalName

                                                Case _accountSubID

                                                    tagAccount = elSub.Value.Trim()

                                                Case _accountSubType

                                                    txtCodigo = elSub.Value.Trim()

                                            End Select

                                        Next

                                        ' Each accountSub adds its type, upper-cased, as the key
                                        ' and its ID as the value, and an accountSub without a
                                        ' type is keyed "@". Two subs with the same type, or two
                                        ' untyped subs, in one entry make Add throw.
                                        If (Not String.IsNullOrEmpty(txtCodigo)) Then

                                            elementosComuns.Add(txtCodigo.ToUpper(), tagAccount)

                                        Else

                                            elementosComuns.Add("@", String.Empty)

                                        End If

                                    End If
                                Next


                            ElseIf Key = _amount

                                ' The point-to-comma swap parses "1234.56" as 1234.56 when the
                                ' current culture uses a comma decimal separator; a failed parse
                                ' leaves 0.
                                Decimal.TryParse(el.Value.Trim().Replace(".", ","), v_Aux_ValorMovimentacao)

                            ElseIf Key = _debitCreditCode

                                ' Stored exactly as written, without trimming.
                                v_aux_NaturezaMovimento = el.Value

                            ElseIf Key = _xbrlInfo

                                Dim Campos = el.Elements()

                                For Each campo In Campos

                                    Select Case campo.Name.LocalName


                                        ' Takes the Value of the enclosing xbrlInfo element, which
                                        ' is the joined text of all its descendants.
                                        Case _xbrlInclude

                                            v_aux_FonteFP = el.Value

                                    End Select

                                Next

                            End If

                        End If
                    Next

                    ' Arguments are positional: the xbrlInclude text fills parNaturezaMovimento,
                    ' and the debit/credit code fills parTipoValorMovimento.
                    glfImportacaoMSC.Adicionar(conta, elementosComuns, v_Aux_ValorMovimentacao, v_aux_FonteFP, v_aux_NaturezaMovimento, _numlinha)

                Next


                ' Only the first entry header is processed, because reading stops right after it.
                Exit While

            End If


        End While
        Return True

    End Function

End Class
