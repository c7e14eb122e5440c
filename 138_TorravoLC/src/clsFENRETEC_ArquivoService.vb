' Turns an arquivo object graph into indented JSON by reflection, and also holds formatting
' helpers and a list comparison used for the FENRETEC files. GeraJson hands the root to
' MontaObjetoDinamico, which walks the public properties and keeps those whose first
' PC_AttributeBase attribute is in force at the reference date. It recurses into object and list
' properties and converts the rest through clsPC_ArquivoService.ObtemValorDoCampo. Results are
' collected in an ExpandoObject and serialized with Newtonsoft.Json. ComparaLista pairs the items
' of two lists by ChaveComparacao and reports one-sided items to clsFENRETEC_AlteraCancelaService.
Imports [AS].Comum
Imports Newtonsoft.Json
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Dynamic

Public Class clsFENRETEC_ArquivoService


    Public Shared Function GeraJson(ByVal arquivo As clsFENRETEC_ArquivoBase, ByVal dataReferencia As Date) As String
        Return GerarArquivoJson(MontaObjetoDinamico(arquivo, dataReferencia))
    End Function

    ''' <summary>
    ''' The ExpandoObject is filled through its IDictionary view, so each kept property becomes a
    ''' key with the property's name, which Json.NET writes as a field of that name.
    ''' </summary>
    Private Shared Function MontaObjetoDinamico(ByVal objeto As Object, ByVal dataReferencia As Date) As Object
        Dim novoArquivo As IDictionary(Of String, Object) = New ExpandoObject()
        Dim propriedades As PropertyInfo() = objeto.GetType().GetProperties()

        ' Declared as a lambda so it captures dataReferencia and recurses into MontaObjetoDinamico
        ' for each element. A Nothing list yields Nothing and the property is omitted, while an
        ' empty list yields an empty list and is written as [].
        Dim funcMontaLista As Func(Of IEnumerable(Of Object), IEnumerable(Of Object)) = _
            Function(lista As IEnumerable(Of Object)) As IEnumerable(Of Object)

                If (lista Is Nothing) Then Return Nothing

                Dim listaRetorno As New List(Of Object)

                For Each item As Object In lista
                    ' Items flagged IgnorarGeracaoItemLista are dropped. Items that are not
                    ' clsFENRETEC_ArquivoBase are always kept.
                    If Not (TypeOf item Is clsFENRETEC_ArquivoBase AndAlso DirectCast(item, clsFENRETEC_ArquivoBase).IgnorarGeracaoItemLista) Then
                        listaRetorno.Add(MontaObjetoDinamico(item, dataReferencia))
                    End If
                Next

                Return listaRetorno

            End Function

        For Each propriedade As PropertyInfo In propriedades
            ' Only the first PC_AttributeBase attribute counts. Properties without one, or whose
            ' attribute clsPC_ArquivoService.VerificaVigenciaAtributo rejects for the reference
            ' date, are left out of the output.
            Dim attr As PC_AttributeBase = propriedade.GetCustomAttributes(Of PC_AttributeBase)().FirstOrDefault()

            If IsNothing(attr) OrElse clsPC_ArquivoService.VerificaVigenciaAtributo(attr, dataReferencia) = False Then
                Continue For
            End If

            Dim valorConvertido As Object
            Dim tipoAtributo As Type = attr.GetType()

            ' The attribute type is matched exactly, so a subclass of PC_AttributeObjeto or
            ' PC_AttributeLista would fall to the scalar branch.
            If tipoAtributo = GetType(PC_AttributeObjeto) Then
                valorConvertido = MontaObjetoDinamico(propriedade.GetValue(objeto), dataReferencia)
            ElseIf tipoAtributo = GetType(PC_AttributeLista) Then
                ' The DirectCast needs the property value to be an IEnumerable(Of Object), which a
                ' generic list satisfies only when its element type is a reference type.
                valorConvertido = funcMontaLista(DirectCast(propriedade.GetValue(objeto), IEnumerable(Of Object)))
            Else
                valorConvertido = ConverteValorProperty(attr, objeto, propriedade)
            End If

            ' Skipping Nothing means an absent value produces no JSON field at all instead of a
            ' null.
            If valorConvertido IsNot Nothing Then
                novoArquivo(propriedade.Name) = valorConvertido
            End If
        Next

        Return novoArquivo

    End Function

    ''' <summary>
    ''' Public entry for converting one named property. Unlike MontaObjetoDinamico it does not check
    ''' the attribute's validity date, and First throws InvalidOperationException when the property
    ''' has no PC_AttributeBase attribute.
    ''' </summary>
    Public Shared Function ConverteValorProperty(ByVal objeto As Object, ByVal nomePropriedade As String) As String

        Dim prop As PropertyInfo = objeto.GetType().GetProperty(nomePropriedade)
        Dim attr As PC_AttributeBase = prop.GetCustomAttributes(Of PC_AttributeBase)().First()

        Return ConverteValorProperty(attr, objeto, prop)

    End Function

    Private Shared Function ConverteValorProperty(ByVal attr As PC_AttributeBase, ByVal objeto As Object, ByVal prop As PropertyInfo) As String

        ' A Nothing property value returns Nothing before ObtemValorDoCampo is called, which is
        ' how MontaObjetoDinamico drops empty scalar fields.
        If (prop.GetValue(objeto) Is Nothing) Then
            Return Nothing
        End If

        Return clsPC_ArquivoService.ObtemValorDoCampo(attr, objeto, prop)

    End Function

    Private Shared Function GerarArquivoJson(ByVal arquivo As Object) As String
        Return JsonConvert.SerializeObject(arquivo, Formatting.Indented)
    End Function

#Region "FORMATACAO"

    ''' <summary>
    ''' A non-blank numeroEditalEsfinge wins, and a whitespace-only one counts as blank; otherwise
    ''' numero 7 and ano 99 give 7/99.
    ''' </summary>
    Public Shared Function FormataNumeroEditalGeracao(ByVal numero As Integer, ByVal ano As Short, ByVal numeroEditalEsfinge As String) As String
        If Not String.IsNullOrWhiteSpace(numeroEditalEsfinge) Then
            Return numeroEditalEsfinge
        Else
            Return String.Format("{0}/{1}", numero, ano)
        End If
    End Function

    ''' <summary>
    ''' The esfinge contract text, when not blank, replaces the numero/ano part, but the aditivo is
    ''' still appended. Contract 5, ano 10, aditivo 2 gives 5/10/2, and with esfingeContrato X it
    ''' gives X/2; numeroAditivo 0 means no aditivo suffix.
    ''' </summary>
    Public Shared Function FormataNumeroContratoAditivoGeracao(ByVal numeroContrato As Integer, ByVal ano As Short, Optional ByVal numeroAditivo As Integer = 0, Optional ByVal esfingeContrato As String = Nothing) As String
        Dim contrato As String = String.Format("{0}/{1}", numeroContrato, ano)

        If Not String.IsNullOrWhiteSpace(esfingeContrato) Then
            contrato = esfingeContrato
        End If

        If numeroAditivo = 0 Then
            Return contrato
        End If

        Return String.Format("{0}/{1}", contrato, numeroAditivo)
    End Function

    ''' <summary>
    ''' Pessoa física and jurídica numbers go to clsString.FillStrLeftZero with lengths 11 and 14.
    ''' Any other person type returns nrDocumentoEstrangeiro unchanged and ignores nrCNPJCPF.
    ''' </summary>
    Public Shared Function FormataDocumento(ByVal inPessoaFisicaJuridica As Short, ByVal nrCNPJCPF As Long, ByVal nrDocumentoEstrangeiro As String) As String

        If inPessoaFisicaJuridica = enuTipoPessoa.PessoaFisica _
            OrElse inPessoaFisicaJuridica = enuTipoPessoa.PessoaJuridica Then
            Return clsString.FillStrLeftZero(CStr(nrCNPJCPF), If(inPessoaFisicaJuridica = enuTipoPessoa.PessoaFisica, 11, 14), False)
        Else
            Return nrDocumentoEstrangeiro
        End If

    End Function

#End Region

    ''' <summary>
    ''' Returns True only when no difference was found, and both inputs are copied with ToList so
    ''' removing matched items never touches the caller's sequences. For example, original keys A,B
    ''' and comparison keys B,C report A through AdicionaDiferencaSomenteTransmitido, compare the
    ''' two B items with Equals, report C through AdicionaDiferencaSomenteAlterado, and return
    ''' False.
    ''' </summary>
    Public Shared Function ComparaLista(ByVal listaOriginalP As IEnumerable(Of clsFENRETEC_ArquivoBase), ByVal listaComparacaoP As IEnumerable(Of clsFENRETEC_ArquivoBase), ByVal assunto As clsESfingeEnumerator.enuAssuntoTCE, ByVal arquivo As clsESfingeEnumerator.enuTabelaTCE) As Boolean

        Dim modificado = False

        Dim listaOriginal = listaOriginalP.ToList()
        Dim listaComparacao = listaComparacaoP.ToList()

        For Each itemOriginal As clsFENRETEC_ArquivoBase In listaOriginal

            ' Find takes the first item with the same key. Because each matched item is removed in
            ' the Else branch, a key repeated in the original pairs with the next comparison item
            ' carrying that key.
            Dim itemComparacao As clsFENRETEC_ArquivoBase = listaComparacao.Find(Function(x) x.ChaveComparacao = itemOriginal.ChaveComparacao)

            ' Se o item não foi encontrado
            If IsNothing(itemComparacao) Then
                clsFENRETEC_AlteraCancelaService.AdicionaDiferencaSomenteTransmitido(assunto, arquivo, itemOriginal.ToString())
                modificado = True
            Else
                ' Items with the same key but different content only set the flag; no difference
                ' is recorded for them here.
                If Not itemOriginal.Equals(itemComparacao) Then
                    modificado = True
                End If
                listaComparacao.Remove(itemComparacao)
            End If

        Next

        ' Todos os itens restantes da lista de comparação devem estar no esfinge e não estão no original
        For Each item As clsFENRETEC_ArquivoBase In listaComparacao
            clsFENRETEC_AlteraCancelaService.AdicionaDiferencaSomenteAlterado(assunto, arquivo, item.ToString())
            modificado = True
        Next

        Return Not modificado

    End Function

End Class
