' Declares the record structures the program passes around by value: two per-day hour/day
' counters, a grouping record that nests an array of items, and typFerias, which combines A_ and
' C_ field sets with an array of those groups. Each structure implements ICloneable through a
' typed Clone. Clone copies the whole struct by assignment, which copies value fields and strings,
' and then reassigns its reference-type members so that the copy gets its own objects. The
' calendar structures need InitializeUDT to run before their fixed-string fields exist.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Values are copied on assignment, but the three VB6FixedString members are objects, so plain
''' assignment would leave two records sharing them. Clone avoids that sharing.
''' </summary>
Public Structure typCalendario
    Implements System.ICloneable

    ''' <summary>
    ''' Like inFeriado and tpDia_C, this field is Nothing in a default-constructed struct. It
    ''' becomes a one-character fixed string only after InitializeUDT runs.
    ''' </summary>
    Dim tpDia As VBLibrary.VB6FixedString 'C(01)
    Dim inFeriado As VBLibrary.VB6FixedString 'C(01)
    Dim nrDias As Short 'i(02)
    Dim nrDiasPerdeRepouso As Short 'i(02)
    Dim nrDiasPerdeFeriado As Short 'i(02)
    Dim qtUnicoHorasDia As Double 'i(04)
    Dim qtUnicoHorasExced As Double 'i(04)
    Dim qtUnicoHorasNot As Double
    Dim qtUnicoHorasNotExced As Double
    Dim qtRealHorasDia As Double 'i(04)
    Dim qtRealHorasExced As Double 'i(04)
    Dim qtRealHorasNot As Double
    Dim qtRealHorasNotExced As Double
    Dim tpDia_C As VBLibrary.VB6FixedString 'C(01)
    Dim inDiaDeFerias As Short

    ''' <summary>
    ''' A structure cannot declare a parameterless constructor. The Boolean argument is ignored and
    ''' only gives callers a constructor that runs InitializeUDT.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' Creates new one-character buffers, so calling it on an existing record discards whatever
    ''' those three fields held. The numeric fields are left untouched.
    ''' </summary>
    Public Sub InitializeUDT()
        tpDia = New VBLibrary.VB6FixedString(1)
        inFeriado = New VBLibrary.VB6FixedString(1)
        tpDia_C = New VBLibrary.VB6FixedString(1)
    End Sub

    Public Function Clone() As typCalendario
        ' The struct assignment copies every field, including the fixed-string references. The
        ' next lines replace those references.
        Dim c As typCalendario = Me
        ' Calling Clone on a record whose InitializeUDT never ran fails here, because tpDia is
        ' still Nothing.
        c.tpDia = tpDia.Clone()
        c.inFeriado = inFeriado.Clone()
        c.tpDia_C = tpDia_C.Clone()
        Return c
    End Function

    ''' <summary>
    ''' Explicit interface member. Callers using ICloneable get the typed Clone result boxed as
    ''' Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure

''' <summary>
''' Has the same shape and cloning rules as typCalendario, with _F-suffixed names and no tpDia_C or
''' inDiaDeFerias counterpart. Its two fixed strings also need InitializeUDT before Clone.
''' </summary>
Public Structure typCalendarioFaltas
    Implements System.ICloneable

    Dim tpDia_F As VBLibrary.VB6FixedString 'C(01)
    Dim inFeriado_F As VBLibrary.VB6FixedString 'C(01)
    Dim NrDias_F As Short 'i(02)
    Dim nrDiasPerdeRepouso_F As Short 'i(02)
    Dim nrDiasPerdeFeriado_F As Short 'i(02)
    Dim qtUnicoHorasDia_F As Double 'i(04)
    Dim qtUnicoHorasExced_F As Double 'i(04)
    Dim qtUnicoHorasNot_F As Double
    Dim qtUnicoHorasNotExced_F As Double
    Dim qtRealHorasDia_F As Double 'i(04)
    Dim qtRealHorasExced_F As Double 'i(04)
    Dim qtRealHorasNot_F As Double
    Dim qtRealHorasNotExced_F As Double

    ''' <summary>
    ''' The dummy Boolean is ignored, as in typCalendario.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        tpDia_F = New VBLibrary.VB6FixedString(1)
        inFeriado_F = New VBLibrary.VB6FixedString(1)
    End Sub

    ''' <summary>
    ''' Fails if tpDia_F or inFeriado_F is still Nothing.
    ''' </summary>
    Public Function Clone() As typCalendarioFaltas
        Dim c As typCalendarioFaltas = Me
        c.tpDia_F = tpDia_F.Clone()
        c.inFeriado_F = inFeriado_F.Clone()
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure

''' <summary>
''' Has no fixed strings and no InitializeUDT, so a default instance is usable as is. Motivo stays
''' Nothing until it is dimensioned elsewhere.
''' </summary>
Public Structure typFeriasGrupoFaltasAfastamentos
    Implements System.ICloneable

    Dim Grupo As Short
    ''' <summary>
    ''' Motivo is the only reference-type member. Without reassignment in Clone, the copy and the
    ''' original would point at the same array.
    ''' </summary>
    Dim Motivo() As typFeriasGrupoFaltasAfastamentosItem
    Dim nrDias As Integer
    Dim NrDiasPerde As Integer
    Dim NrDiasSuspende As Integer
    ''' <summary>
    ''' VariantBool changes only how the field is marshaled through interop, as a two-byte
    ''' VARIANT_BOOL. It has no effect on managed reads and writes.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim inPerde As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim inSuspende As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim inNaoAlteraPeriodo As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim PERDEU As Boolean

    Public Function Clone() As typFeriasGrupoFaltasAfastamentos
        Dim c As typFeriasGrupoFaltasAfastamentos = Me
        ' The array goes through CloneArray6 instead of being left as the reference the struct
        ' copy produced.
        c.Motivo = VBLibrary.VB6Support.CloneArray6(Of typFeriasGrupoFaltasAfastamentosItem)(Motivo, False)
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure

''' <summary>
''' A_ fields hold one set of period values and C_ fields hold another, each with its own key fields
''' at the top. Most members are strings or value types, so the struct copy in Clone covers
''' everything except A_Grupo.
''' </summary>
Public Structure typFerias
    Implements System.ICloneable

    ''' <summary>
    ''' CdMatricula, SqContrato, NrPeriodo and the period/suspension dates make up the A_ key, as
    ''' the marker comment below shows.
    ''' </summary>
    Dim A_CdMatricula As Integer
    Dim A_SqContrato As Short
    Dim A_NrPeriodo As Short
    Dim A_DtInicioPeriodo As String
    Dim A_DtFimPeriodo As String
    Dim A_DtInicioSuspensao As String
    Dim A_DtFimSuspensao As String
    'Fim chave A
    Dim A_NrDiasAdquiridos As Double
    Dim A_NrDiasSaldoAquisicao As Double
    Dim A_NrDiasFeriasDireito As Double
    Dim A_NrDiasAbonoDireito As Double
    Dim A_NrDiasAusencia As Double
    Dim A_NrDiasPerdeAusencia As Double
    Dim A_NrDiasAfastamento As Double
    Dim A_NrDiasPerdeAfastamento As Double

    ''' <summary>
    ''' This is the only array in typFerias, and it nests a second array level through each group's
    ''' Motivo.
    ''' </summary>
    Dim A_Grupo() As typFeriasGrupoFaltasAfastamentos    ' grupo de motivo de faltas/afastamentos

    Dim A_NrDiasFeriasCalculadas As Double
    Dim A_NrDiasAbonoCalculadas As Double
    Dim A_NrDiasSaldoFeriasPeriodo As Double
    Dim A_NrDiasSaldoAbonoPeriodo As Double
    Dim A_NrDiasFeriasProgramadas As Double
    Dim A_NrDiasAbonoProgramadas As Double
    Dim A_NrDiasAbonoAusencia As Short
    Dim A_NrDiasAbonoAfastamento As Short
    Dim A_vlBaseFeriasProv As Double
    Dim A_vlProvFeriasMaisTerco As Double
    Dim A_vlBaseMediaProv As Double
    Dim A_dtUltimaProvisao As String
    Dim A_vlProvFerAdqAnt As Double
    Dim A_vlProvFerAdqAntFGTS As Double
    Dim A_vlProvFerAdqAntINSS As Double
    Dim A_vlProvFerPerdAnt As Double
    Dim A_vlProvFerAdqAno As Double
    Dim A_vlProvFerAdqAnoFGTS As Double
    Dim A_vlProvFerAdqAnoINSS As Double
    Dim A_vlProvFerAdqMes As Double
    Dim A_vlProvFerAdqMesFGTS As Double
    Dim A_vlProvFerAdqMesINSS As Double
    Dim A_vlProvFerPerdAno As Double
    Dim A_vlProvFerPerdMes As Double
    Dim A_vlProvFerGozMes As Double
    Dim A_vlProvFerGozMesFGTS As Double
    Dim A_vlProvFerGozMesINSS As Double
    Dim A_cdTipoFerias As Short
    Dim A_inSituacaoOrigem As String 'C(02)
    Dim A_nrDiasSaldoSemRemuner As Short
    Dim A_dtInicioAfastamento As String
    Dim A_dtPrescricao As String
    Dim A_nrSaldoPrescritoAquisicao As String
    Dim A_nrSaldoPrescritoPeriodo As String

    ''' <summary>
    ''' The C_ key repeats CdMatricula, SqContrato and NrPeriodo, so a record can carry both sets
    ''' for the same period.
    ''' </summary>
    Dim C_CdMatricula As Integer
    Dim C_SqContrato As Short
    Dim C_NrPeriodo As Short
    Dim C_DtInicioPeriodo As String  '// "AAAAMM"
    Dim C_DtInicioConcessao As String
    Dim C_DtFimConcessao As String
    Dim C_NrDiasFeriasConcedidas As Double
    Dim C_NrDiasAbonoConcedidas As Double
    Dim C_NrDiasConcedidasPeriodo As Double
    Dim C_inTipoConcessao As String
    Dim C_InSituacaoConcessao As String  '// C(02)
    Dim C_DtPagamento As String
    Dim C_inPgto13Salario As String
    Dim C_inPgtoFerias As String
    Dim C_inPgtoAbono As String
    Dim C_inPgtoMediaFerias As String
    Dim C_inPgtoSalarioMesFerias As String
    Dim C_vlPercTercoFerias As Double
    Dim C_vlPercTercoAbono As Double
    Dim C_vlPercTercoMedia As Double
    Dim C_vlPerc13Salario As Double
    Dim C_vlBaseFerias As Double
    Dim C_vlBaseMedia As Double
    Dim C_SqHabilitacaoFicha As Short
    Dim C_CdTipoMedia As Short
    Dim C_InPagtoFolha As String
    Dim C_DtPgtoFolha As String

    Dim C_inTransicaoVerbas As String
    Dim C_InColetivo As Short ' caso o periodo esteja inserido em coletivo, indica o codigo do coletivo 
    Dim C_vlBaseFeriasRecibo As Double
    Dim C_vlBaseFerias1Mes As Double
    Dim C_vlBaseFeriasPeriodo As Double
    Dim C_vlBaseMediaRecibo As Double
    Dim C_vlBaseMedia1Mes As Double
    Dim C_vlBaseMediaPeriodo As Double
    Dim C_vlFerias As Double
    Dim C_vlFeriasTerco As Double
    Dim C_vlAbono As Double
    Dim C_vlAbonoTerco As Double
    Dim C_vlMedia As Double
    Dim C_vlMediaTerco As Double
    Dim C_vlTotalFerRecibo As Double
    Dim C_vlTotalFer1Mes As Double
    Dim C_vlTotalFerPeriodo As Double
    Dim C_vlTotalFerAnterior As Double
    Dim C_vlTotalAbonoRecibo As Double
    Dim C_vlTotalAbono1Mes As Double
    Dim C_vlTotalAbonoPeriodo As Double
    Dim C_vlTotalAbonoAnterior As Double
    Dim C_vlDiferencaFerias As Double
    Dim C_vlDiferencaAbono As Double

    Dim C_inVerbasProcesso20 As Short
    Dim C_inPagarComoAdto As Integer

    Dim C_inFeriasProporcional As Short
    Dim C_inMediaProporcional As Short

    Dim C_inPgtoMediaAbono As Short
    Dim C_inMediaAbonoSeparado As Short

    Dim C_inPagaAdtoAnalitico As Short
    Dim C_inSituacaoAnalitico As Short
    Dim C_inSituacaoOrigem As String 'C(02)
    Dim C_dtinterrupcao As String
    Dim C_dsMotivointerrupcao As String
    Dim C_inReciboFeriasEmitido As String
    Dim C_inTipoPeriodo As String

    Dim C_DtFechamentoColetivo As String

    ''' <summary>
    ''' The copy keeps every scalar and string of Me, and only A_Grupo is reassigned.
    ''' </summary>
    Public Function Clone() As typFerias
        Dim c As typFerias = Me
        ' The False argument is passed to CloneArray6 for the group array, just as
        ' typFeriasGrupoFaltasAfastamentos.Clone passes it for Motivo.
        c.A_Grupo = VBLibrary.VB6Support.CloneArray6(Of typFeriasGrupoFaltasAfastamentos)(A_Grupo, False)
        Return c
    End Function

    ''' <summary>
    ''' Returns the typed Clone result boxed, for code that clones through ICloneable.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure
