' Holds one row of a contract or amendment detail import sheet, with its list of validation
' entries, and derives the row's overall status and its signed total. SetStatusOK creates the list
' and adds an OK marker. AdicionaInconsistencia and SetStatusNovoMaterial then swap positive
' markers for problems or a new-material marker. RetornaStatusRegistro folds the list into one
' status by precedence. Each inconsistency entry maps the codes it knows to a status and a message
' when it is built, and two small holder classes carry unit-of-measure and file data.
Imports System.ComponentModel
Imports [AS].Comum
Imports Torravo.LC.clsTipoOperacaoItemDetalhamentoTermoAditivo
Public Class clsItemDetContratoImport

    ''' <summary>
    ''' Starts as Nothing and only SetStatusOK creates it, so SetStatusOK must run before any other
    ''' member that reads or changes the list, or those members will throw.
    ''' </summary>
    Public Property ListaStatus As List(Of clsItemDetContratoImportInconsistencia)
    Public Property SequenciaImportacao As Long
    Public Property SequenciaOriginal As String
    Public Property FonteReferenciaDescricao As String
    Public Property FonteReferenciaTipo As Global.[AS].Comum.enuTipoFonteReferencia
    Public Property FonteReferenciaID As Integer
    Public Property MaterialId As Integer = 0
    Public Property MaterialCodigo As String
    Public Property MaterialCodigoPlanilha As String
    Public Property MaterialTipoOrigem As clsTceMg.enuOrigemCadastroFontesReferencia
    Public Property MaterialDescricao As String


    Public Property UnidadeMedidaSigla As String
    Public Property UnidadeMedidaDescricao As String
    Public Property UnidadeMedidaCodigo As Integer = 0
    Public Property Quantidade As Decimal
    Public Property ValorUnitario As Decimal
    Public Property PercentualBDI As Decimal
    Public Property DataReferencia As Date



    ''' <summary>
    ''' Inseridos via importação de objetos de TA.
    ''' </summary>
    Public Property TipoOperacaoTermoAditivo As clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao
    Public Property IdItemDetalhamento As Integer


    Public Sub SetStatusOK()
        If (Me.ListaStatus Is Nothing) Then Me.ListaStatus = New List(Of clsItemDetContratoImportInconsistencia)
        Me.ListaStatus.Add(New clsItemDetContratoImportInconsistencia(enuTipoErroAvisoItem.OK))
    End Sub
    ''' <summary>
    ''' Removes only Erro entries. Warnings and positive markers stay, so after a re-check the row
    ''' can come back as Aviso, Novo or OK.
    ''' </summary>
    Public Sub LimpaStatusErro()
        Me.ListaStatus.RemoveWhere(Function(x) x.Status = enuStatusItemPlanilhaImportacao.Erro)
    End Sub

    ''' <summary>
    ''' A row that already has an error stays an error. Otherwise the OK marker is swapped for a
    ''' Novo marker. Any existing warning is kept, and it still outranks Novo in
    ''' RetornaStatusRegistro.
    ''' </summary>
    Public Sub SetStatusNovoMaterial()
        If (Me.RetornaStatusRegistro() = enuStatusItemPlanilhaImportacao.Erro) Then Return
        Me.ListaStatus.RemoveWhere(Function(x) x.Status = enuStatusItemPlanilhaImportacao.OK)
        Me.ListaStatus.Add(New clsItemDetContratoImportInconsistencia(enuTipoErroAvisoItem.NovoMaterial))
    End Sub

    ''' <summary>
    ''' Clears OK and Novo markers first, so a row with a problem never also shows as ready. For
    ''' codes whose message reads pArgs(0), the caller must pass at least one argument.
    ''' </summary>
    Public Sub AdicionaInconsistencia(pTipoErroAviso As enuTipoErroAvisoItem, Optional pArgs() As Object = Nothing)
        Me.ListaStatus.RemoveWhere(Function(x) x.Status = enuStatusItemPlanilhaImportacao.OK Or x.Status = enuStatusItemPlanilhaImportacao.Novo)
        Me.ListaStatus.Add(New clsItemDetContratoImportInconsistencia(pTipoErroAviso, pArgs))
    End Sub


    ''' <summary>
    ''' Precedence is Erro, then Aviso, then Novo, then OK. For example, a list holding a Novo and
    ''' an Aviso entry yields Aviso, and an empty list yields OK.
    ''' </summary>
    Public Function RetornaStatusRegistro() As enuStatusItemPlanilhaImportacao
        If (Me.ListaStatus.Exists(Function(x) x.Status = enuStatusItemPlanilhaImportacao.Erro)) Then
            RetornaStatusRegistro = enuStatusItemPlanilhaImportacao.Erro
        ElseIf (Me.ListaStatus.Exists(Function(x) x.Status = enuStatusItemPlanilhaImportacao.Aviso)) Then
            RetornaStatusRegistro = enuStatusItemPlanilhaImportacao.Aviso
        ElseIf (Me.ListaStatus.Exists(Function(x) x.Status = enuStatusItemPlanilhaImportacao.Novo)) Then
            RetornaStatusRegistro = enuStatusItemPlanilhaImportacao.Novo
        Else
            RetornaStatusRegistro = enuStatusItemPlanilhaImportacao.OK
        End If
    End Function


    ''' <summary>
    ''' True only when the specific own-material-not-registered error was added, even if other
    ''' errors are present.
    ''' </summary>
    Public Function MaterialProtrioNaoCadastrado() As Boolean
        Return Me.ListaStatus.Exists(Function(x) x.TipoErroAviso = enuTipoErroAvisoItem.ErroMaterialProprioNaoCadastrado)
    End Function


    ''' <summary>
    ''' Only Acrescimo rows return text, formatted with two decimals. With
    ''' RetornaQuantidadeDecrescimo, at most one of the pair returns text, and other operation types
    ''' return empty from both.
    ''' </summary>
    Public Function RetornaQuantidadeAcrescimo() As String
        If (Me.TipoOperacaoTermoAditivo <> clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Acrescimo) Then Return String.Empty
        Return clsString.FmtMoeda(Me.Quantidade, 2)
    End Function

    Public Function RetornaQuantidadeDecrescimo() As String
        If (Me.TipoOperacaoTermoAditivo <> clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Decrescimo) Then Return String.Empty
        Return clsString.FmtMoeda(Me.Quantidade, 2)
    End Function


    ''' <summary>
    ''' Rounds before applying the sign, using Math.Round's default to-even rule. For example, 3 ×
    ''' 10.555 = 31.665 becomes 31.66, and a Decrescimo row returns -31.66.
    ''' </summary>
    Public Function ValorTotalItem() As Decimal
        Dim oValor As Decimal = Math.Round(Me.Quantidade * Me.ValorUnitario, 2)
        If (Me.TipoOperacaoTermoAditivo = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Decrescimo) Then Return oValor * -1
        Return oValor
    End Function

End Class


''' <summary>
''' One validation entry for an import row. The status and text are fixed at construction from the
''' type code and never change afterwards.
''' </summary>
Public Class clsItemDetContratoImportInconsistencia
    Property TipoErroAviso As enuTipoErroAvisoItem

    ''' <summary>
    ''' Set only in Inicializa and exposed read-only through Descricao and Status.
    ''' </summary>
    Private _descricao As String
    Private _status As enuStatusItemPlanilhaImportacao


    Public ReadOnly Property Status() As enuStatusItemPlanilhaImportacao
        Get
            Return _status
        End Get
    End Property

    Public ReadOnly Property Descricao() As String
        Get
            Return _descricao
        End Get
    End Property


    ''' <summary>
    ''' The value returned by Inicializa is not used; the constructor runs it only for its effect on
    ''' the fields.
    ''' </summary>
    Public Sub New(pTipoErroAviso As enuTipoErroAvisoItem, Optional pArgs() As Object = Nothing)
        Me.TipoErroAviso = pTipoErroAviso
        Dim durr As String = Me.Inicializa(pArgs)
    End Sub

    ''' <summary>
    ''' Codes not listed here leave _status at the enum's default value and _descricao as Nothing.
    ''' Branches that read pArgs(0) throw when pArgs is Nothing or empty.
    ''' </summary>
    Private Function Inicializa(pArgs() As Object) As String
        Select Case Me.TipoErroAviso
            Case enuTipoErroAvisoItem.OK
                Me._status = enuStatusItemPlanilhaImportacao.OK
                Me._descricao = "Item OK para importação."
            Case enuTipoErroAvisoItem.NovoMaterial
                Me._status = enuStatusItemPlanilhaImportacao.Novo
                Me._descricao = "Item OK para importação."
            Case enuTipoErroAvisoItem.ErroMaterialProprioNaoCadastrado
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                ' pArgs(0) is the material code read from the sheet and is shown back to the user.
                Me._descricao = String.Format("Material de cadastro próprio do sistema não cadastrado. Código informado: {0}. Cadastre o material ou altere o código no arquivo de importação.", pArgs(0).ToString)
            Case enuTipoErroAvisoItem.ErroMaterialProprioCodigoAlfa
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                Me._descricao = String.Format("Material de cadastro próprio do sistema com código alfanumérico. Código informado: {0}. Ajuste a informação no arquivo de importação.", pArgs(0).ToString)
            Case enuTipoErroAvisoItem.ErroFonteNaoCadastrada
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                Me._descricao = "Fonte de referência não cadastrada. Ajuste a informação no arquivo de importação ou realize o cadastro no sistema antes de prosseguir."
            Case enuTipoErroAvisoItem.ErroItemRepetido
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                Me._descricao = "Sequência do item já informada para o Detalhamento do Contrato/Termo Aditivo."
            Case enuTipoErroAvisoItem.ErroItemAditivoDiferenteContrato
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                ' For this code and ErroSaldoAditivo, the whole message comes from the caller
                ' through pArgs(0).
                Me._descricao = pArgs(0).ToString
            Case enuTipoErroAvisoItem.ErroSaldoAditivo
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                Me._descricao = pArgs(0).ToString
            Case enuTipoErroAvisoItem.ErroQuantidadeAditivo
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                Me._descricao = "Quantidade não informada."
            Case enuTipoErroAvisoItem.ErroFonteReferenciaCadastroDuplicado
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                Me._descricao = "Há mais de uma fonte de referência cadastrada no sistema com esta descrição. Ajuste o cadastro antes de prosseguir."
            Case enuTipoErroAvisoItem.ErroUnidadeMedidaNaoCadastrada
                Me._status = enuStatusItemPlanilhaImportacao.Erro
                Me._descricao = "Unidade de medida não cadastada. Ajuste a informação no arquivo de importação ou realize o cadastro no sistema antes de prosseguir"
            ' The two Aviso codes report a mismatch between the sheet and the registered material
            ' and say the system's value is kept. They do not block the row the way Erro entries
            ' do in RetornaStatusRegistro.
            Case enuTipoErroAvisoItem.AvisoUnidadeMedidaDivergente
                Me._status = enuStatusItemPlanilhaImportacao.Aviso
                Me._descricao = String.Format("Unidade de Medida do material cadastrada diferente da importada. Será mantida a informação do sistema. Sigla na plainlha: {0}.", pArgs(0).ToString)
            Case enuTipoErroAvisoItem.AvisoDescricaoDivergente
                Me._status = enuStatusItemPlanilhaImportacao.Aviso
                Me._descricao = String.Format("Descrição do material cadastrada diferente da importada. Será mantida a informação do sistema. Descrição na plainlha: {0}.", pArgs(0).ToString)
        End Select
    End Function

End Class


''' <summary>
''' Plain holder for a unit of measure, matching the unit fields on clsItemDetContratoImport.
''' </summary>
Public Class clsUnidadeMedidaObj
    Public Property Codigo As Integer
    Public Property Descricao As String
    Public Property Sigla As String
End Class



''' <summary>
''' Describes a source file. Date and size are kept as already-formatted strings rather than typed
''' values.
''' </summary>
Public Class clsDadosArquivo
    Public Property Diretorio As String
    Public Property NomeArquivo As String
    Public Property Extensao As String
    Public Property DataArquivo As String
    Public Property Tamanho As String
End Class
