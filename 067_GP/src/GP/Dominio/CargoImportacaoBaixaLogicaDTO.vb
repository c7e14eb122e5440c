' Plain data holder with no logic: three integer TCE codes, an agent code, a validity period and a
' boolean flag.
Imports SoftwareUnicoEntidades
Imports SoftwareUnicoVisao

Namespace GP.Dominio

    Public Class CargoImportacaoBaixaLogicaDTO


        Public Property CdRegimeJuridicoCargoTCE As Int32


        Public Property CdEscolaridadeCargoTCE As Int32


        Public Property CdFormaProvimentoCargoTCE As Int32

        Public Property CdAgente As Int32
        Public Property DtInicioVigencia As Date

        ''' <summary>
        ''' This is a non-nullable Date, so an unset end date reads as 01/01/0001, not Nothing.
        ''' </summary>
        Public Property dtTerminoVigencia As Date

        Public Property inQuadroPessoal As Boolean

    End Class

End Namespace
