' Declares, for the partial class clrGeracaoGfip, a frame and two labels whose events the class
' can handle, the integer codes for SEFIP status, competence situation, encargos habilitation and
' normal versus retificadora type, and the value structures for layout fields, leave intervals and
' a competence. The structures holding VB6FixedString fields must be initialized before use and
' cloned to be copied.
Imports VBLibrary

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador


#Region " Windows Form Designer generated code "

    Public WithEvents Label5_001 As SUControls.ISULabel
    Public WithEvents Label5_002 As SUControls.ISULabel
    Public WithEvents fraGeracaoSEFIP As SUControls.ISUFrame


#End Region 'Código gerado pelo SoftDesigner - Não remova nem edite!!!

    ''' <summary>
    ''' FL_SITUACAO of a Sefip_historico_competencia header: the checks of an earlier generation
    ''' read only the active ones (0); a header whose generation is undone is deactivated.
    ''' </summary>
    Friend Enum enumSEFIPStatus As Integer
        enumMovimentoAtivo = 0
        enumMovimentoDesativado = 1
    End Enum

    ''' <summary>
    ''' One field of a record layout: its code, record type, description, start and end positions,
    ''' size and one-character type.
    ''' </summary>
    Friend Structure TypRegistro
        Implements System.ICloneable
        Dim cdLayout As Short
        Dim tpRegistro As Short
        Dim cdCampo As Short
        Dim dsCampo As VB6FixedString
        Dim PosIni As Short
        Dim PosFim As Short
        Dim Tamanho As Short
        Dim Tipo As VB6FixedString
        Dim cdRegra As Short

        ''' <summary>
        ''' Structures cannot declare a parameterless constructor, so this argument only selects the
        ''' constructor that sizes the fixed strings; a plain Dim leaves dsCampo and Tipo at their
        ''' default value.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            dsCampo = New VB6FixedString(100)
            Tipo = New VB6FixedString(1)
        End Sub

        ''' <summary>
        ''' Assigning Me copies every field, then dsCampo and Tipo are replaced by the results of
        ''' their own Clone calls.
        ''' </summary>
        Public Function Clone() As TypRegistro
            Dim e As TypRegistro = Me
            e.dsCampo = dsCampo.Clone()
            e.Tipo = Tipo.Clone()
            Return e
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    Friend Structure TypAfastamentos
        Implements System.ICloneable
        Dim cdAfastamento As Short
        Dim sqIntervalo As Integer
        Dim dtInicioAfastamento As String
        Dim dtInicio As String
        Dim dtFim As String
        Dim cdSEFIP As VB6FixedString
        Dim cdSEFIPRetorno As VB6FixedString
        Dim cdSEFIPNovo As String
        Dim cdSEFIPRetornoNovo As String

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            cdSEFIP = New VB6FixedString(2)
            cdSEFIPRetorno = New VB6FixedString(2)
        End Sub

        ''' <summary>
        ''' Only the two fixed-string codes are cloned; the Novo fields are ordinary Strings, which
        ''' are immutable.
        ''' </summary>
        Public Function Clone() As TypAfastamentos
            Dim e As TypAfastamentos = Me
            e.cdSEFIP = cdSEFIP.Clone()
            e.cdSEFIPRetorno = cdSEFIPRetorno.Clone()
            Return e
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    Friend Enum enuSituacaoCompetenciaSEFIP
        enuSituacaoCompetenciaSEFIPAtiva = 0
        enuSituacaoCompetenciaSEFIPExcluida = 1
    End Enum

    ''' <summary>
    ''' Values start at 1, so a variable left at its default 0 matches neither member.
    ''' </summary>
    Friend Enum enuSituacaoHabilitacaoEncargosFolha
        enuSituacaoHabilitacaoComEncargos = 1
        enuSituacaoHabilitacaoSemEncargos = 2
    End Enum

    Friend Enum enuTipoSEFIP
        enuTipoSEFIPNormal = 0
        enuTipoSEFIPRetificadora = 1
    End Enum

    Friend Structure typTipoCompetenciaSEFIP
        Public DtCompetencia As Date 'dtanomes
        Public nrRetificadora As Byte 'nroretificadora
        ''' <summary>
        ''' Marshals as a COM VARIANT_BOOL (16 bits, -1 for True) when passed to unmanaged code.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public inCompetencia13 As Boolean 'incompetencia13
    End Structure

End Class
