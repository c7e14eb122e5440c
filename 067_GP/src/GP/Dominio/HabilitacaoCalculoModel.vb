' Plain data holder with no behaviour, attributes or validation: competence and calculation dates,
' integer codes and single-character flags. Every property is an auto-property, so unset values
' keep the type defaults.
Namespace GP.Dominio
    Public Class HabilitacaoCalculoModel
        Public Property dtCompetencia As Date
        Public Property tpCalculo As Integer
        Public Property sqHabilitacao As Integer
        Public Property dtCalculo As Date
        ''' <summary>
        ''' As Char properties, inSituacao and inOpcaoFiltragem start as the null character
        ''' (ChrW(0)) rather than Nothing until assigned.
        ''' </summary>
        Public Property inSituacao As Char
        ''' <summary>
        ''' Date properties such as the start and end of calculation default to Date.MinValue when
        ''' never set.
        ''' </summary>
        Public Property dtInicioCalculo As Date
        Public Property dtFimCalculo As Date

        Public Property inOpcaoFiltragem As Char
        Public Property cdParametrosFolhaComp As Integer
        Public Property cdIndEconomico As Integer
        Public Property inSituacaoEncargosComp As Integer
        Public Property inTransitaFolhaComp As Integer
        Public Property inPagaCompJuntoFolha As Integer
        Public Property inPagaDifCompAcumulada As Integer

        Public Property SUSPENDER_PROGRESSAO_SALARIAL As Integer


    End Class
End Namespace
