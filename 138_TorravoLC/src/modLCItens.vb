' Validation checks run on a process's item list before it is saved, plus value structures that
' carry contract, certificate, commission, routing and phase data. Each check returns True to let
' the caller continue, or shows a message box and returns False to block it. The checks branch on
' the global state (glbUF, glbPrefeitura.UF) and on the two parameter objects held by this module.
' Most of them walk or search a clsContainer, which moves that container's current row. Each
' structure has a typed Clone, and also implements ICloneable, so that copies do not share its
' array or VB6FixedString fields with the original.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modXSQL
Imports SULibrary.modSUADO
Imports SULibrary.modSULIB
Imports [AS].Comum

Public Module modLCItens

    ''' <summary>
    ''' Module-wide parameter objects, created when the module is first used;
    ''' fugVerificaValorCotacaoZero reads their UtilizaCotacaoMaxima flags.
    ''' </summary>
    Public Property ParametrosProcesso As New clsParametrosProcessoLicitatorio
    Public Property ParametrosRequisicao As New clsParametrosRequisicao

    ''' <summary>
    ''' Blocks saving when an item has a zero or negative quotation and a rule makes the quotation
    ''' mandatory; it returns True when no such item exists or no rule applies.
    ''' </summary>
    Public Function fugVerificaValorCotacaoZero(parclsItem As clsContainer, pardtAnoProcesso As Integer, parTipoProcesso As Short) As Boolean

        fugVerificaValorCotacaoZero = False

        With parclsItem

            ' The filter text is built as "vlCotacaoItem <= 0", so negative values are caught
            ' along with zero.
            If .LocateWhere("vlCotacaoItem <= " & CStr(0), True) Then

                ' The rules are tested in order and the first match blocks: SC before 2012 with
                ' type 0, then any RS process, then the matching UtilizaCotacaoMaxima flag (type 0
                ' uses the process flag, type 1 uses the requisition flag). For example, SC in
                ' 2013 with type 0 skips the first rule and is blocked only if
                ' ParametrosProcesso.UtilizaCotacaoMaxima is set.
                If (glbUF.Value = "SC" And pardtAnoProcesso < 2012) AndAlso parTipoProcesso = 0 Then
                    supSMsgBox("O Campo de Cotação é de preenchimento obrigatório, conforme exigências do TCE/SC para geração do arquivo ItemLicitacao.xml", vbExclamation)
                    Exit Function
                ElseIf glbUF.Value = "RS" Then
                    supSMsgBox("O Campo de Cotação é de preenchimento obrigatório, conforme exigências do TCE/RS." & vbCrLf & _
                               "Gravação não poderá ser efetuada.", vbExclamation)
                    Exit Function
                ElseIf (parTipoProcesso = 0 And ParametrosProcesso.UtilizaCotacaoMaxima) Or _
                        (parTipoProcesso = 1 And ParametrosRequisicao.UtilizaCotacaoMaxima) Then
                    supSMsgBox("Existe itens com valor de cotação igual a zero." & vbCrLf & _
                               "Gravação não poderá ser efetuada.", vbExclamation)
                    Exit Function
                End If

            End If

        End With

        ' Reached only when no rule applied, so this is the single path that returns True.
        fugVerificaValorCotacaoZero = True

    End Function

    ''' <summary>
    ''' Rejects items whose execution type is fixed value when the accreditation type is
    ''' Credenciamento or NaoDefinido; any other type passes without a search.
    ''' </summary>
    Public Function fugValidaTipoExecucaoValorFixo(parclsItem As clsContainer, parTipoCredenciamento As enuTipoCredenciamento) As Boolean
        Try
            If (parTipoCredenciamento = enuTipoCredenciamento.Credenciamento Or parTipoCredenciamento = enuTipoCredenciamento.NaoDefinido) Then
                ' The filter compares CODIGO_TIPO_EXECUCAO with the numeric value of the form's
                ' enuValorFixo member.
                If parclsItem.LocateWhere("CODIGO_TIPO_EXECUCAO = " & CStr(frmDigitacaoItens.enuTipoExecucao.enuValorFixo), True) Then
                    supSMsgBox("Existem itens com o Tipo de Execução por Valor Fixo." & vbCrLf & _
                               "Para processos cuja Natureza da Inexigibilidade é do tipo ""Chamamento Público/Credenciamento"", não será permitido a utilização do tipo de execução por valor fixo.", vbExclamation)
                    fugValidaTipoExecucaoValorFixo = False
                    Exit Function
                End If
            End If
            fugValidaTipoExecucaoValorFixo = True
        Catch e As Exception
            ' After an exception the function result is never assigned, so it returns the default
            ' False and the failure blocks the caller.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' For RS, outside concessions, and only for works or engineering purposes, every item must
    ''' have a reference date, a reference source code and a non-zero source key.
    ''' </summary>
    Public Function fugVerificaCamposItensTCERS(parclsItem As clsContainer, parCodigoFinalidade As Short, parConcessao As Boolean) As Boolean
        If glbUF.Value = "RS" And Not parConcessao Then
            If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(parCodigoFinalidade) Then
                ' The scan starts at the first row and moves the container's cursor; on success
                ' the cursor is left at EOF.
                parclsItem.MoveFirst()
                While Not parclsItem.EOF
                    ' Comparing a String with Nothing using = is also True for an empty string, so
                    ' a blank code counts as missing. Or evaluates all three checks on every row.
                    If parclsItem("DT_REFERENCIA_VALOR_ESTIMADO").Value = Nothing Or parclsItem("CD_FONTE_REFERENCIA").AsString = Nothing Or IsZero(parclsItem("FK_FONTE_REFERENCIA").AsInteger) Then
                        supSMsgBox("Para a prestação de contas do TCE/RS, os campos:" & vbCrLf &
                                    "Data da Referência," & vbCrLf &
                                    "Código da Fonte de Referência," & vbCrLf &
                                    "Descrição da Fonte de Referência" & vbCrLf & vbCrLf &
                                    "São de preenchimento obrigatório. Verifique os itens informados." & vbCrLf & vbCrLf &
                                   parclsItem("Lote").AsString & " / " &
                                   parclsItem("nrItem").AsString & " - " &
                                   parclsItem("daMaterial").AsString, vbExclamation)
                        ' Returns before MoveNext, so the cursor stays on the offending item,
                        ' which is the item named in the message.
                        Return False
                    End If
                    parclsItem.MoveNext()
                End While
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Finds items with no Item Exc. ME/EPP value and asks the user, through a grid dialog listing
    ''' them, whether to fill them in. It returns False only when the user declines; when there are
    ''' no such items, or the user accepts, it returns True.
    ''' </summary>
    Public Function fugValidainLC123Preenchido(parProcesso As clsProcessoLicitatorio) As Boolean

        Dim lcontLC123 As clsContainer
        lcontLC123 = New clsContainer
        fugValidainLC123Preenchido = True

        ' The container created above is replaced here by the one ItensSeminLC123 returns; it is
        ' used only to fill the dialog grid.
        lcontLC123 = parProcesso.ProcessoItens.ItensSeminLC123()

        If lcontLC123.Count > 0 Then
            If frmMsgBoxGrid.ShowForm("Existe(m) item(ns) que não possui(em) informação válida para o campo Item Exc. ME/EPP." & vbCrLf & _
                                      "Deseja atribuir o valor definido para o campo Item Exc. ME/EPP do edital para os itens e continuar ?" & vbCrLf, "", lcontLC123, True, True, True, True, False, Nothing, False) Then

                ' The Count check is needed because the Do ... Loop While below runs its body once
                ' before testing EOF.
                If parProcesso.ProcessoItens.ItemObjeto.Count > 0 Then
                    parProcesso.ProcessoItens.ItemObjeto.MoveFirst()
                    Do
                        ' Only blank or whitespace-only values are filled; values that are already
                        ' set are kept even if ItensSeminLC123 listed that item.
                        If (Trim(parProcesso.ProcessoItens.ItemObjeto("InLC123_06").AsString) = "") Then
                            ' An item in a lot flagged exclusive for ME/EPP gets "S"; any other
                            ' item gets the process-level inLC123_06 value.
                            If parProcesso.ProcessoItens.ItemObjeto("LOTE_EXCLUSIVO_ME_EPP").AsString = "S" Then
                                parProcesso.ProcessoItens.ItemObjeto("InLC123_06").AsString = "S"
                            Else
                                parProcesso.ProcessoItens.ItemObjeto("InLC123_06").AsString = parProcesso.inLC123_06
                            End If
                        End If
                        parProcesso.ProcessoItens.ItemObjeto.MoveNext()
                    Loop While Not (parProcesso.ProcessoItens.ItemObjeto.EOF)
                End If

            Else
                ' The user declined, so no item is changed and the caller is blocked.
                fugValidainLC123Preenchido = False
            End If
        End If

        lcontLC123 = Nothing

    End Function

    ''' <summary>
    ''' The MG counterpart of the RS check, applied outside concessions, to processes other than
    ''' requisitions, for works or engineering purposes; each item needs a reference date and a BDI
    ''' percentage.
    ''' </summary>
    Public Function fugVerificaCamposItensTceMg(parclsItem As clsContainer, parCodigoFinalidade As Short, parConcessao As Boolean, parTipoIProcesso As enuTipoIProcesso) As Boolean
        ' The state is read here from glbPrefeitura.UF as an enum, while the RS and SC checks read
        ' glbUF.Value as a string.
        If glbPrefeitura.UF = enuUF.mg And Not parConcessao Then
            If parTipoIProcesso <> enuTipoIProcesso.Requisicao Then
                If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(parCodigoFinalidade) Then
                    parclsItem.MoveFirst()
                    While Not parclsItem.EOF
                        ' As in the RS check, an empty PC_BDI_ESTIMADO string counts as missing
                        ' because String = Nothing is True for "".
                        If parclsItem("DT_REFERENCIA_VALOR_ESTIMADO").Value = Nothing Or parclsItem("PC_BDI_ESTIMADO").AsString = Nothing Then
                            supSMsgBox("Para a prestação de contas do TCE/MG, os campos:" & vbCrLf &
                                        "Data de Referência e " & vbCrLf &
                                        "% de BDI " & vbCrLf & vbCrLf &
                                        "São de preenchimento obrigatório. Verifique os itens informados." & vbCrLf & vbCrLf &
                                       parclsItem("Lote").AsString & " / " &
                                       parclsItem("nrItem").AsString & " - " &
                                       parclsItem("daMaterial").AsString, vbExclamation)
                            ' Returns with the cursor on the offending item, the one named in the
                            ' message.
                            Return False
                        End If
                        parclsItem.MoveNext()
                    End While
                End If
            End If
        End If
        Return True
    End Function

End Module

    ''' <summary>
    ''' Contract-instrument data with its list of commitment entries.
    ''' </summary>
    Public Structure typInstrumentoContratual2
        Implements ICloneable

        Public tpInstrumentoContratual As Short
        Public dtAnoInstrumentoContratual As Short
        Public nrInstrumentoContratual As Integer
        Public cdUnidadeGestora As Short
        Public DtAnoProcesso As Short
        Public NrProcesso As Integer
        Public cdTipoProcesso As Short
        Public cdFornecedor As Integer
        Public dtInstrumentoContratual As String
        Public dtEntrega As String
        Public nrOrdem As Integer
        Public dsMotivo As String
        Public idTipoEmpenho As Short
        Public nrSequencia As String
        Public inRegistroPreco As Short
        Public cdLocalEntrega As Short
        Public cdTipoContratoTCE As Short
        Public dsPrazoExecucaoTCE As String
        Public dtAnoPedido As Short
        Public nrPedido As Integer
        ''' <summary>
        ''' VariantBool makes this Boolean marshal as a 16-bit VARIANT_BOOL when the structure is
        ''' passed through interop.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public flUtilizaDescontoSobreTabela As Boolean
        Public Empenhos() As typDadosEmpenho
        Public DS_OBSERVACAO As String
        Public ID_ProcessoLicitatorio As Integer
        Public Id_Instrumento_Contratual As Integer
        Public TipoRegraValorACOS As enuTipoRegraValorACOS

        ''' <summary>
        ''' Assigning Me copies every field by value, but the array field would still point at the
        ''' original array, so it is reassigned from CloneArray6. String fields can stay shared
        ''' because .NET strings are immutable.
        ''' </summary>
        Public Function Clone() As typInstrumentoContratual2
            Dim lCopia As typInstrumentoContratual2 = Me
            lCopia.Empenhos = VBLibrary.VB6Support.CloneArray6(Of typDadosEmpenho)(Empenhos, False)
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' Certificate data. Its three description fields are VB6FixedString objects that exist only
    ''' after InitializeUDT runs.
    ''' </summary>
    Public Structure typCertificado
        Implements ICloneable

        Public cdTipoHabilitacao As Short
        Public dsTipoHabilitacao As VBLibrary.VB6FixedString
        Public cdHabilitacao As Short
        Public dsHabilitacao As VBLibrary.VB6FixedString
        Public cdQualificacao As Short
        Public dsQualificacao As VBLibrary.VB6FixedString
        Public nrCertidao As String
        Public dtValidade As String
        Public dtEmissao As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public inControlaValidade As Boolean
        Public vlIndiceEconomico As Decimal
        Public vlValorEconomico As Decimal

        ''' <summary>
        ''' A VB structure cannot declare a parameterless Sub New, so this constructor takes a
        ''' Boolean it never reads, only to run InitializeUDT.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        ''' <summary>
        ''' A structure declared without this constructor has Nothing in these fields until
        ''' InitializeUDT is called, and Clone calls .Clone() on each of them, so it needs them
        ''' initialized.
        ''' </summary>
        Public Sub InitializeUDT()
            dsTipoHabilitacao = New VBLibrary.VB6FixedString(40)
            dsHabilitacao = New VBLibrary.VB6FixedString(80)
            dsQualificacao = New VBLibrary.VB6FixedString(80)
        End Sub

        ''' <summary>
        ''' Each VB6FixedString is a reference object, so each one is cloned separately. Otherwise
        ''' the copy and the original would share them.
        ''' </summary>
        Public Function Clone() As typCertificado
            Dim lCopia As typCertificado = Me
            lCopia.dsTipoHabilitacao = dsTipoHabilitacao.Clone()
            lCopia.dsHabilitacao = dsHabilitacao.Clone()
            lCopia.dsQualificacao = dsQualificacao.Clone()
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' Commission-member data that uses the same pattern: InitializeUDT creates the name, function
    ''' and post fields with sizes 50, 40 and 50, and Clone duplicates each of them.
    ''' </summary>
    Public Structure glbMembroComissao
        Implements ICloneable

        Public cdIntegrante As Integer
        Public nmIntegrante As VBLibrary.VB6FixedString
        Public cdFuncaoIntegrante As Short
        Public dsFuncaoIntegrante As VBLibrary.VB6FixedString
        Public dtExoneracao As String
        Public inIntegranteAusente As Short
        Public cdNaturezaCargo As Short
        Public dsCargoIntegrante As VBLibrary.VB6FixedString
        Public DtIntegrante As String
        Public NmAtoIntegrante As String
        Public AnoAtoIntegrante As String
        Public NmExoneracao As String
        Public AnoExoneracao As String
        Public PkMembro As Integer

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            nmIntegrante = New VBLibrary.VB6FixedString(50)
            dsFuncaoIntegrante = New VBLibrary.VB6FixedString(40)
            dsCargoIntegrante = New VBLibrary.VB6FixedString(50)
        End Sub

        Public Function Clone() As glbMembroComissao
            Dim lCopia As glbMembroComissao = Me
            lCopia.nmIntegrante = nmIntegrante.Clone()
            lCopia.dsFuncaoIntegrante = dsFuncaoIntegrante.Clone()
            lCopia.dsCargoIntegrante = dsCargoIntegrante.Clone()
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' Holds a single VB6FixedString, created with size 30, which Clone duplicates.
    ''' </summary>
    Public Structure glbQualificaProponente
        Implements ICloneable

        Public inQualificacao As Short
        Public nmFantasia As VBLibrary.VB6FixedString

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            nmFantasia = New VBLibrary.VB6FixedString(30)
        End Sub

        Public Function Clone() As glbQualificaProponente
            Dim lCopia As glbQualificaProponente = Me
            lCopia.nmFantasia = nmFantasia.Clone()
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' Here only nrCertidao is a VB6FixedString (size 30); the descriptions are plain Strings and
    ''' are shared safely after the struct copy.
    ''' </summary>
    Public Structure typHabilitado 'habilitação de empresa
        Implements ICloneable

        Public inHabilitado As Short
        Public cdTipoHabilitacao As Short
        Public dsTipoHabilitacao As String
        Public cdHabilitacao As Short
        Public dsHabilitacao As String
        Public nrCertidao As VBLibrary.VB6FixedString
        Public dtEmissao As String
        Public dtValidade As String
        Public cdProponente As Integer
        ''' <summary>
        ''' Unlike in typCertificado, inControlaValidade is held here as a Short, not a Boolean.
        ''' </summary>
        Public inControlaValidade As Short

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            nrCertidao = New VBLibrary.VB6FixedString(30)
        End Sub

        Public Function Clone() As typHabilitado
            Dim lCopia As typHabilitado = Me
            lCopia.nrCertidao = nrCertidao.Clone()
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' The three flag fields are created with size 1 each and are duplicated one by one in Clone.
    ''' </summary>
    Public Structure typRoteiro
        Implements ICloneable

        Public nrOrdem As Integer
        Public CdRoteiro As Short
        Public CdTramite As Short
        Public inObrigatorio As VBLibrary.VB6FixedString
        Public inAutorizador As VBLibrary.VB6FixedString
        Public inSistema As VBLibrary.VB6FixedString

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            inObrigatorio = New VBLibrary.VB6FixedString(1)
            inAutorizador = New VBLibrary.VB6FixedString(1)
            inSistema = New VBLibrary.VB6FixedString(1)
        End Sub

        Public Function Clone() As typRoteiro
            Dim lCopia As typRoteiro = Me
            lCopia.inObrigatorio = inObrigatorio.Clone()
            lCopia.inAutorizador = inAutorizador.Clone()
            lCopia.inSistema = inSistema.Clone()
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' This structure has no InitializeUDT. Its only reference field is the byte array, which Clone
    ''' reassigns from CloneArray6.
    ''' </summary>
    Public Structure typProcessoEncontrado
        Implements ICloneable

        Public AnoProcesso As Short
        Public NrProcesso As Integer
        Public nrModalidade As Integer
        Public dsModalidade As String
        Public dsObjeto As String
        Public idPosicao() As Byte

        Public Function Clone() As typProcessoEncontrado
            Dim lCopia As typProcessoEncontrado = Me
            lCopia.idPosicao = VBLibrary.VB6Support.CloneArray6(Of Byte)(idPosicao, False)
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' Purchase-authorization print parameters, with a commitment array that Clone reassigns in the
    ''' same way as in typInstrumentoContratual2.
    ''' </summary>
    Public Structure typParamImpAutCompra2
        Implements ICloneable

        Public tpInstrumentoContratual As Short
        Public DtAnoContrato As Short
        Public DtAnoProcesso As Short
        Public cdTipoProcesso As Short
        Public cdTipoModalidade As Short
        Public cdCondicaoPagamento As Short
        Public RegistroPreco As Short
        ''' <summary>
        ''' Marshalled as VARIANT_BOOL, like the other Boolean flags in these structures.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public UtilizaTabelaPreco As Boolean
        Public Ordem As Short
        Public cdFornecedor As Integer
        Public NrContrato As Integer
        Public NrProcesso As Integer
        Public cdOrgaoReduzido As Integer
        Public anoExercicio As Short
        Public cdUnidadeGestora As String
        Public Empenhos() As typEmpenho
        Public dtAutorizacao As Date

        Public Function Clone() As typParamImpAutCompra2
            Dim lCopia As typParamImpAutCompra2 = Me
            lCopia.Empenhos = VBLibrary.VB6Support.CloneArray6(Of typEmpenho)(Empenhos, False)
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' Phase data: five Boolean flags marshalled as VARIANT_BOOL, plus an array of actions for the
    ''' phase.
    ''' </summary>
    Public Structure typFases
        Implements ICloneable

        Public cdFase As Integer
        Public idFase As Integer
        Public dsFase As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public idObrigatorio As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public idHabilitado As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public idExecutado As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public idExibe As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public idExibeIcone As Boolean
        Public Acoes() As typAcoesFases

        Public Function Clone() As typFases
            Dim lCopia As typFases = Me
            ' The actions array is the only reference field other than the immutable dsFase, so it
            ' is the only field Clone reassigns.
            lCopia.Acoes = VBLibrary.VB6Support.CloneArray6(Of typAcoesFases)(Acoes, False)
            Return lCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure
