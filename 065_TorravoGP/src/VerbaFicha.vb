''' <summary>
''' Holds one pay item's settings and calculated values: short codes, fixed-width flag strings,
''' money amounts, quantities, dates kept as text and a 15-slot options array. In a structure the
''' fixed-width strings and the array start as Nothing, so New(dummyArg) runs InitializeUDT to
''' create them at their widths. Clone first copies the whole value, then swaps each fixed-string
''' field and the array for a fresh instance so the copy does not share them with the source. Clone
''' calls Clone on each fixed-string field, so InitializeUDT must run before it or a
''' NullReferenceException follows.
''' </summary>
Public Structure VerbaFicha
    Implements ICloneable
    Public MemoriaDeCalculo As String

    Public cdVerba As Short
    Public cdFaixaTempo As Short
    Public cdverbaOrigem As Short
    Public cdverbaDestino As Short
    ''' <summary>
    ''' Fixed-width flag fields get their width in InitializeUDT: one character for most, five for
    ''' inProporcional and inProporcionalOri, eight for vlComplemento.
    ''' </summary>
    Public TpCategoria As VBLibrary.VB6FixedString
    Public TpReferencia As VBLibrary.VB6FixedString
    Public InHabilitadoMovto As VBLibrary.VB6FixedString
    Public inHabilitadoProcesso As VBLibrary.VB6FixedString
    Public inGravaFichaProcesso As VBLibrary.VB6FixedString
    Public inGravaFicha As VBLibrary.VB6FixedString
    Public inProporcional As VBLibrary.VB6FixedString
    Public inProporcionalOri As VBLibrary.VB6FixedString
    ''' <summary>
    ''' Ordinary String, not a fixed-width field: InitializeUDT does not create it, and Clone copies
    ''' it through the structure assignment alone. That is enough because strings are immutable.
    ''' </summary>
    Public inProporcionalAfastamento As String
    Public inProporcionalFalta As String

    'Valor Complementar(S/N/A/X) X=FTD
    Public vlComplemento As VBLibrary.VB6FixedString
    ''' <summary>
    ''' Numeric fields like these are value types, so the structure assignment in Clone copies them
    ''' fully and needs no extra step.
    ''' </summary>
    Public vlAliquotaCompleta As Double
    Public vlBaseCalculo As Double
    Public vlIntegral As Double
    Public vlMensal As Double
    Public qtIntegral As Double
    Public QtMensal As Double
    Public vlIntegralC As Double
    Public vlIntegralD As Double

    Public vlAuxiliar As Double
    Public vlTemporario As Double
    Public qtHorasIntegral As Double
    Public qtHorasMensal As Double
    Public tpHabilitacao As VBLibrary.VB6FixedString  'L - LAB, G - GEO
    Public tpPensao As Short
    Public cdBeneficiario As Short

    'Mvto Varios
    Public inVerbaPensao As Short
    ''' <summary>
    ''' Pension dates are kept as text, so no date parsing or checking happens in this structure.
    ''' </summary>
    Public dtInicioPensao As String
    Public dtLimitePensao As String         'Data de Inicio e Fim da Pensao do lancamento 17
    Public inVerbaCalendario As Short
    Public tpHoraCalendario As Short

    Public inSomaRetificacao As Short
    Public inSituacaoNegativo As Short
    Public inMovtoVarNormal As VBLibrary.VB6FixedString
    Public inIncidenciaCalculo As VBLibrary.VB6FixedString    '-1=verba Nao incide
    '         1=verba Afastamento
    '         2=verba Ferias
    Public inVerbaDependente As VBLibrary.VB6FixedString
    Public inTpProcessoFolCompl As VBLibrary.VB6FixedString
    Public inTpProcessoContabil As VBLibrary.VB6FixedString
    Public inCriticasMensais As VBLibrary.VB6FixedString
    Public inTpProcessoMvtoFixo As VBLibrary.VB6FixedString
    Public inSomenteBaseMvto17 As VBLibrary.VB6FixedString
    'Verbas de Ferias
    Public inVerbaFerNaoPagaNoRecibo As VBLibrary.VB6FixedString
    Public inVerbaFerPagaNaConcessao As VBLibrary.VB6FixedString
    Public inSomaVlTemporario As VBLibrary.VB6FixedString

    Public inNaoConverteHrsRelogio As VBLibrary.VB6FixedString

    Public inArredondaVlrMensal As VBLibrary.VB6FixedString

    Public inAjustarQI_HrsEscala As VBLibrary.VB6FixedString
    Public inAjustarQM_HrsEscala As VBLibrary.VB6FixedString
    Public inNaoAjustarQI_QM_SeMvt2100 As VBLibrary.VB6FixedString
    Public inNaoPropAfastMesInicioFim As VBLibrary.VB6FixedString
    Public inProporcionaDiasFerias As VBLibrary.VB6FixedString

    ''' <summary>
    ''' Separate from inVerbaFerPagaNaConcessao above; InitializeUDT and Clone handle each field on
    ''' its own, so code using one does not see the other.
    ''' </summary>
    Public inVerbaFerPagaNaConsessao As VBLibrary.VB6FixedString

    Public inIncidenciaSemPagto As Short

    ''' <summary>
    ''' The MarshalAs attribute only sets the interop layout, an inline block of 15 two-byte
    ''' integers. It does not create the managed array, which is why InitializeUDT must ReDim it.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=15, arraysubtype:=System.Runtime.InteropServices.UnmanagedType.I2)>
    Public inOpcoesVerba() As Short    '15  1   Compoe Media 13 Salario
    Public vlMedia As Double
    Public inValorPessoa As Short

    Public tpValorIncidencia As Short
    Public inRetificacaoMovtoCompl As Short
    Public inAvosProporcional13 As Short
    Public inVerbaFeriasFaltaAfast_FolhaCompl As Short
    Public inVerbaPlanoSaude As Short
    Public tpCalculo As Short
    Public vlComplementoFolhaComplD As Double
    Public vlComplementoFolhaComplC As Double
    ''' <summary>
    ''' VariantBool marshals this Boolean as a 16-bit value, -1 for True and 0 for False, when the
    ''' structure crosses into COM or native code.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
    Public inRecalculoComplementar As Boolean
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
    Public inNaoPagaDifFolhaCompl As Boolean
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
    Public inVerbaSaldoSalarioNaFolhaComplementar As Boolean
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
    Public inVerbaSomenteBaseFolhaComplementar As Boolean
    Public vlComplementoMvtoVarImp As String
    Public inVerbaFeriasvencidasRescisao As Short
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
    Public inVerbaMargemReal As Boolean
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
    Public inVerbaMovimentoMargemReal As Boolean
    Public vlMediaBaseFeriasAber As Double
    Public vlMediaBaseFeriasFech As Double
    Public vlMediaBase13Slr As Double
    Public vlMediaBase14Slr As Double
    Public vlMediaBaseSalMater As Double
    Public vlMediaBaseAuxDoenca As Double
    Public vlMesdoCalculoparaMedia As Double

    Public inVerbaMediaBase As Double
    Public vlMensalAnterior As Double
    Public vlIntegralDecimal As Double
    Public dsVerbaMovtotpMedia As String

    ''' <summary>
    ''' The argument is ignored. Its only purpose is to allow a constructor that calls
    ''' InitializeUDT. Plain New VerbaFicha() or a Dim without New leaves the fixed strings and the
    ''' array as Nothing.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' Creates every reference field at its set width. Calling it again on a filled structure swaps
    ''' in new empty instances, so any flags already set are lost, and ReDim without Preserve resets
    ''' every option to zero.
    ''' </summary>
    Public Sub InitializeUDT()
        TpCategoria = New VBLibrary.VB6FixedString(1)
        TpReferencia = New VBLibrary.VB6FixedString(1)
        InHabilitadoMovto = New VBLibrary.VB6FixedString(1)
        inHabilitadoProcesso = New VBLibrary.VB6FixedString(1)
        inGravaFichaProcesso = New VBLibrary.VB6FixedString(1)
        inGravaFicha = New VBLibrary.VB6FixedString(1)
        inProporcional = New VBLibrary.VB6FixedString(5)
        inProporcionalOri = New VBLibrary.VB6FixedString(5)
        vlComplemento = New VBLibrary.VB6FixedString(8)
        tpHabilitacao = New VBLibrary.VB6FixedString(1)
        inMovtoVarNormal = New VBLibrary.VB6FixedString(1)
        inIncidenciaCalculo = New VBLibrary.VB6FixedString(1)
        inVerbaDependente = New VBLibrary.VB6FixedString(1)
        inTpProcessoFolCompl = New VBLibrary.VB6FixedString(1)
        inTpProcessoContabil = New VBLibrary.VB6FixedString(1)
        inCriticasMensais = New VBLibrary.VB6FixedString(1)
        inTpProcessoMvtoFixo = New VBLibrary.VB6FixedString(1)
        inSomenteBaseMvto17 = New VBLibrary.VB6FixedString(1)
        'Incluido verba de perda de ferias
        inVerbaFerNaoPagaNoRecibo = New VBLibrary.VB6FixedString(1)
        inVerbaFerPagaNaConcessao = New VBLibrary.VB6FixedString(1)
        inSomaVlTemporario = New VBLibrary.VB6FixedString(1)
        inNaoConverteHrsRelogio = New VBLibrary.VB6FixedString(1)
        inArredondaVlrMensal = New VBLibrary.VB6FixedString(1)
        inAjustarQI_HrsEscala = New VBLibrary.VB6FixedString(1)
        inAjustarQM_HrsEscala = New VBLibrary.VB6FixedString(1)
        inNaoAjustarQI_QM_SeMvt2100 = New VBLibrary.VB6FixedString(1)
        inNaoPropAfastMesInicioFim = New VBLibrary.VB6FixedString(1)
        inProporcionaDiasFerias = New VBLibrary.VB6FixedString(1)
        inVerbaFerPagaNaConsessao = New VBLibrary.VB6FixedString(1)
        ' Upper bound 14 gives indexes 0 to 14, which is 15 elements and matches SizeConst:=15
        ' above. Code reading the options must stay within that range.
        ReDim inOpcoesVerba(14)                       '15  1   Compoe Media 13 Salario
    End Sub

    ''' <summary>
    ''' Dim c = Me copies every value-type field, but the copy would still point at the same
    ''' fixed-string and array instances as the source. The steps below replace each of those
    ''' references with the result of that field's Clone, so the returned copy holds its own
    ''' instances.
    ''' </summary>
    Public Function Clone() As VerbaFicha
        Dim c As VerbaFicha = Me

        ' If a new fixed-string field is added, it must get a line here too, or the copy and the
        ' source will keep sharing that instance.
        c.TpCategoria = TpCategoria.Clone
        c.TpReferencia = TpReferencia.Clone

        c.InHabilitadoMovto = InHabilitadoMovto.Clone
        c.inHabilitadoProcesso = inHabilitadoProcesso.Clone
        c.inGravaFichaProcesso = inGravaFichaProcesso.Clone
        c.inGravaFicha = inGravaFicha.Clone
        c.inProporcional = inProporcional.Clone
        c.inProporcionalOri = inProporcionalOri.Clone
        c.vlComplemento = vlComplemento.Clone
        c.tpHabilitacao = tpHabilitacao.Clone
        c.inMovtoVarNormal = inMovtoVarNormal.Clone
        c.inIncidenciaCalculo = inIncidenciaCalculo.Clone
        c.inVerbaDependente = inVerbaDependente.Clone
        c.inTpProcessoFolCompl = inTpProcessoFolCompl.Clone
        c.inTpProcessoContabil = inTpProcessoContabil.Clone
        c.inCriticasMensais = inCriticasMensais.Clone
        c.inTpProcessoMvtoFixo = inTpProcessoMvtoFixo.Clone
        c.inSomenteBaseMvto17 = inSomenteBaseMvto17.Clone
        'Incluido verba de perda de ferias
        c.inVerbaFerNaoPagaNoRecibo = inVerbaFerNaoPagaNoRecibo.Clone
        c.inVerbaFerPagaNaConcessao = inVerbaFerPagaNaConcessao.Clone
        c.inSomaVlTemporario = inSomaVlTemporario.Clone
        c.inNaoConverteHrsRelogio = inNaoConverteHrsRelogio.Clone
        c.inArredondaVlrMensal = inArredondaVlrMensal.Clone
        c.inAjustarQI_HrsEscala = inAjustarQI_HrsEscala.Clone
        c.inAjustarQM_HrsEscala = inAjustarQM_HrsEscala.Clone
        c.inNaoAjustarQI_QM_SeMvt2100 = inNaoAjustarQI_QM_SeMvt2100.Clone
        c.inNaoPropAfastMesInicioFim = inNaoPropAfastMesInicioFim.Clone
        c.inProporcionaDiasFerias = inProporcionaDiasFerias.Clone
        c.inVerbaFerPagaNaConsessao = inVerbaFerPagaNaConsessao.Clone
        ' Replaces the array reference copied by the structure assignment with the array that
        ' CloneArray6 returns for the options.
        c.inOpcoesVerba = VBLibrary.VB6Support.CloneArray6(Of Short)(inOpcoesVerba, False)   '15  1   Compoe Media 13 Salario

        Return c
    End Function

    ''' <summary>
    ''' Explicit ICloneable implementation that returns the strongly typed Clone result boxed as
    ''' Object. Callers going through the interface must convert it back to VerbaFicha, which
    ''' unboxes a copy.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
