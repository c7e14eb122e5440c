' Declares the class-level state kept by a controller that inherits SULibrary.SUControlador:
' recordsets, short counters and flags, cached code values and accumulated amounts. None of it is
' initialised here, so numeric fields start at zero and Object and recordset fields start at
' Nothing.
Partial Public Class clrEmissaoGRFC
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' locTabNiveis has no bounds, so it must be sized with ReDim before any element is read or
    ''' written.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset, locTabNiveis() As GlbTotais
    Dim locIndNivel As Short, locRetorno As Short, locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double, locSaltarDePagina As Short, locQuebrouCargo As Short
    Dim locImprimeTotal As Short, locImprimeCabecalho As Short, locPrimeiraVez As Short

    Dim SnpInstalacaoFpas As VBLibrary.DAORecordset
    Dim SnpResponsavel As VBLibrary.DAORecordset
    Dim snpRelatorio As VBLibrary.DAORecordset

    ''' <summary>
    ''' These values are typed Object, so they stay Nothing until assigned, and any comparison or
    ''' date arithmetic on them is late-bound.
    ''' </summary>
    Dim locDtCompetencia As Object, LocDtCompetenciaMesAnterior As Object
    Dim LocDtMovimentacao As Object, LocDtMesAnoAnterior As Object
    Dim locTpInscricao As Short
    Dim LocCdAtividade As Integer
    Dim locNivelCabecalho As Short
    Dim LocTamanhoMascara As Short
    Dim LocCdOptante As Short
    ''' <summary>
    ''' Each code is held in a Short, so an assigned value outside -32768 to 32767 raises an
    ''' overflow error.
    ''' </summary>
    Dim LocCdVerbaFgtsEfetivoFolha_117 As Short
    Dim LocCdVerbaFgtsEfetivo13Slr_118 As Short
    Dim LocCdVerbaFgtsTemporario_129 As Short
    Dim LocCdVerbaFgtsTemporario13_130 As Short
    Dim LocCdVerbaFgtsDeposito_147 As Short
    Dim LocCdVerbaFgtsRescisao_148 As Short
    Dim LocCdVerbaFgtsIndeniz_164 As Short
    Dim LocCdVerbaFgtsRecIndeniza_175 As Short
    Dim LocCdVerbaFgts_180 As Short
    Dim LocCdVerbaFgts13_181 As Short
    Dim LocCdVerbaFgts13Indeniz_236 As Short
    Dim LocCdVerbaFgtsEfetIndeniz_237 As Short
    Dim LocCdVerbaFgts13TempIndeniz_238 As Short
    Dim LocCdVerbaFgtsRecIndeniza_240 As Short
    ''' <summary>
    ''' Amounts and indices are held as Double, so sums built from them can differ from exact
    ''' decimal totals by small rounding fractions.
    ''' </summary>
    Dim LocVlIndiceDesligamento As Double
    Dim LocVlIndiceFGTS As Double
    Dim LocVlIndiceMulta As Double
    Dim LocVl25 As Double
    Dim LocVl26 As Double
    Dim LocVl27 As Double
    Dim LocVl28 As Double
    Dim LocVl30 As Double
    Dim LocVl31 As Double
    Dim LocVl32 As Double
    Dim LocVl33 As Double
    Dim locvlwk As Double
    Dim locMatriculaAnt As Double
    Dim locSeqAnt As Short
    Dim locDtAvisoPrevio As Object
    Dim locChama As Short
    Dim locPcProgresso As Double, LocCdContador As Double
    Dim locnrArquivo As Short, LocHorasSemana As Short

    Dim locNumeroArquivo As Short ' 07/07/2004 - Chamado T46842

    Dim valorMultaFGTS As Double ' 18/08/2006 - para corrigir atraso

End Class
