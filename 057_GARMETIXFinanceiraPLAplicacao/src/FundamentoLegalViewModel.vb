' Holds the fields of a FundamentoLegal record, plus the FluentValidation result produced for it,
' and builds display text from them. Read-only properties assemble the text on each read: a
' comma-joined list of management unit codes, the joined validation messages, and a long and a
' short summary that read Ementa and format dates with VB6Methods.Format6. Clone fills a new
' instance one property at a time. No setter validates or derives anything, so ValidationResult
' and Ementa must be assigned before reading the properties that use them.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary


Public Class FundamentoLegalViewModel
    Implements ICloneable
    Sub New()

    End Sub
    Public Property Id As Integer
    Public Property CdUnidadeGestora As Short
    Public Property Tipo As TipoFundamentoLegalEnum
    Public Property DescricaoTipo As String
    Public Property NrFundamentoLegal As String
    Public Property Ementa As EmentaViewModel
    Public Property Descricao As String
    Public Property NrDiarioOficial As Integer
    Public Property NrNoLegislativo As String
    Public Property TipoCredito As Short
    Public Property TipoLei As Short
    Public Property VlCredito As Decimal
    Public Property VlPorEmenta As Decimal
    Public Property DtCriacao As DateTime
    Public Property DtPublicacao As DateTime
    Public Property DtInicioVigencia As DateTime
    Public Property DtTerminoVigencia As DateTime
    Public Property UtilizaEmOutrasUG As Boolean
    Public Property UtilizaLimCreditoLOA As Boolean
    Public Property IdLeiAutorizativa As Integer?
    Public Property CdControleExclusao As Integer?
    Public Property IdArquivoAnexado As Integer?
    ''' <summary>
    ''' May be Nothing; UGsRelacionadas checks for that and then lists only the record's own unit
    ''' code.
    ''' </summary>
    Public Property ListaUnidadeGestora As ICollection(Of UnidadeGestoraViewModel)
    Public Property cdUsuario As Short
    Public Property Exercicio As Short
    'Dados do contrato
    Public Property ANO_CONTRATO As Short
    Public Property NUMERO_CONTRATO As String
    'Validação
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
    ''' <summary>
    ''' Starts with the record's own unit code and appends each related unit's code in collection
    ''' order, with no de-duplication. For example, code 5 with related units 7 and 9 gives "5,7,9",
    ''' and code 5 with no list gives "5".
    ''' </summary>
    Public ReadOnly Property UGsRelacionadas As String
        Get
            ' The Short code becomes the starting text through implicit conversion.
            Dim ugs As String = CdUnidadeGestora
            If (ListaUnidadeGestora IsNot Nothing) Then
                For Each nl As UnidadeGestoraViewModel In ListaUnidadeGestora
                    ugs = ugs & "," & nl.CdUnidadeGestora
                Next
            End If
            Return ugs
        End Get
    End Property
    ''' <summary>
    ''' Returns an empty string when the result is valid; otherwise it returns every failure message
    ''' in order.
    ''' </summary>
    Public ReadOnly Property Erros As String
        Get
            Dim texto As String = ""
            If (Not ValidationResult.IsValid) Then
                For Each erro As ValidationFailure In ValidationResult.Errors
                    ' The blank-line separator goes only between messages, so the text never
                    ' starts or ends with one.
                    If (texto.Length > 0) Then texto &= vbCrLf & vbCrLf
                    texto &= erro.ErrorMessage
                Next
            End If
            Return texto
        End Get
    End Property
    Public ReadOnly Property InformacoesAdicionais As String
        Get
            Dim texto As String = ""
            texto = texto & "Número: " & Me.NrFundamentoLegal
            texto = texto & vbCrLf & "Tipo: " & EnumHelper.GetEnumDescription(Me.Tipo)
            ' Ementa must not be Nothing here. A code of zero or less leaves the Ementa line out.
            If (Me.Ementa.CdEmenta > 0) Then
                texto = texto & vbCrLf & "Código da Ementa: " & Me.Ementa.CdEmenta & " - " & Me.Ementa.Descricao
            End If
            ' The creation date is always printed, while the later dates are printed only when
            ' set.
            texto = texto & vbCrLf & "Data de Criação: " & VB6Methods.Format6(Me.DtCriacao, "dd/mm/yyyy", 0, 0)
            ' Dates on or before 1/1/1900 count as unset. This includes the default DateTime
            ' value, so a record that never got a publication date shows no publication line.
            If (Me.DtPublicacao > #1/1/1900#) Then
                texto = texto & vbCrLf & "Data de Publicação: " & VB6Methods.Format6(Me.DtPublicacao, "dd/mm/yyyy", 0, 0)
            End If
            If (Me.DtInicioVigencia > #1/1/1900#) Then
                texto = texto & vbCrLf & "Início da Vigência: " & VB6Methods.Format6(Me.DtInicioVigencia, "dd/mm/yyyy", 0, 0)
            End If
            If (Me.DtTerminoVigencia > #1/1/1900#) Then
                texto = texto & vbCrLf & "Término da Vigência: " & VB6Methods.Format6(Me.DtTerminoVigencia, "dd/mm/yyyy", 0, 0)
            End If
            Return texto
        End Get
    End Property
    ''' <summary>
    ''' A one-line version of InformacoesAdicionais, joined with " - ". It has the same Ementa rule
    ''' and shows only the creation date.
    ''' </summary>
    Public ReadOnly Property InformacoesSimplificadas As String
        Get
            Dim texto As String = ""
            texto = texto & "Nº do Fundamento Legal: " & Me.NrFundamentoLegal
            texto = texto & " - Tipo: " & EnumHelper.GetEnumDescription(Me.Tipo)
            If (Me.Ementa.CdEmenta > 0) Then
                texto = texto & " - Ementa: " & Me.Ementa.CdEmenta & " - " & Me.Ementa.Descricao
            End If
            texto = texto & " - Data de Criação: " & VB6Methods.Format6(Me.DtCriacao, "dd/mm/yyyy", 0, 0)
            Return texto
        End Get

    End Property

    ''' <summary>
    ''' Returns a new instance with the listed properties assigned from this one. A property with no
    ''' assignment here keeps the default it gets from the constructor.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim fundamentoLegal As New FundamentoLegalViewModel
        fundamentoLegal.Id = Me.Id
        fundamentoLegal.CdUnidadeGestora = Me.CdUnidadeGestora
        fundamentoLegal.Tipo = Me.Tipo
        fundamentoLegal.DescricaoTipo = Me.DescricaoTipo
        fundamentoLegal.NrFundamentoLegal = Me.NrFundamentoLegal
        fundamentoLegal.Ementa = Me.Ementa
        fundamentoLegal.Descricao = Me.Descricao
        fundamentoLegal.NrDiarioOficial = Me.NrDiarioOficial
        fundamentoLegal.NrNoLegislativo = Me.NrNoLegislativo
        fundamentoLegal.TipoCredito = Me.TipoCredito
        fundamentoLegal.TipoLei = Me.TipoLei
        fundamentoLegal.VlCredito = Me.VlCredito
        fundamentoLegal.VlPorEmenta = Me.VlPorEmenta
        fundamentoLegal.DtCriacao = Me.DtCriacao
        fundamentoLegal.DtPublicacao = Me.DtPublicacao
        fundamentoLegal.DtInicioVigencia = Me.DtInicioVigencia
        fundamentoLegal.UtilizaEmOutrasUG = Me.UtilizaEmOutrasUG
        fundamentoLegal.UtilizaLimCreditoLOA = Me.UtilizaLimCreditoLOA
        fundamentoLegal.IdLeiAutorizativa = Me.IdLeiAutorizativa
        fundamentoLegal.CdControleExclusao = Me.CdControleExclusao
        fundamentoLegal.IdArquivoAnexado = Me.IdArquivoAnexado
        fundamentoLegal.Exercicio = Me.Exercicio
        fundamentoLegal.ANO_CONTRATO = Me.ANO_CONTRATO
        fundamentoLegal.NUMERO_CONTRATO = Me.NUMERO_CONTRATO
        Return fundamentoLegal
    End Function


End Class
