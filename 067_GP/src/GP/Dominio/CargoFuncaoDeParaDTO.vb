' Plain data holder with two integer codes, cdEmpresa and cdCargo, and the text nmCargo.
Imports SoftwareUnicoEntidades
Imports SoftwareUnicoVisao


Namespace GP.Dominio

    Public Class CargoFuncaoDeParaDTO

        Public Property cdEmpresa As Int32
        Public Property cdCargo As Int32
        Public Property nmCargo As String


    End Class


End Namespace
