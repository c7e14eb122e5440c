' Groups the settings of one schedule record as auto-properties, with no computation over them.
Namespace GP.Dominio
Public Class EscalaModel
    Public Property CdEscala As Integer
    Public Property DsRevezamento As String
    Public Property InContaDiasNaoTrabalhados As Integer
    Public Property InMesAntFalta As Integer
    Public Property InMesAntPonto As Integer
    Public Property NrDiaInicioFalta As Integer
    Public Property NrDiaInicioPonto As Integer
    ''' <summary>
    ''' When unset, DtEscala reads as Date.MinValue, since a Date cannot be Nothing.
    ''' </summary>
    Public Property DtEscala As Date
    Public Property DsEscala As String
    Public Property NrDias As Integer
    ''' <summary>
    ''' A free-form String with no length or format enforced here.
    ''' </summary>
    Public Property DsConteudo As String
    ''' <summary>
    ''' Decimal, so a fractional amount such as 7.33 is held exactly rather than as binary floating
    ''' point; the next three properties share this type.
    ''' </summary>
    Public Property NrHorasDia As Decimal
    Public Property NrHorasNoturnasDia As Decimal
    Public Property NrHorasExcedeDia As Decimal
    Public Property NrHorasExcedeNoturnasDia As Decimal
    Public Property InAjusteMes30Dias As Integer
    Public Property InHorario As Integer
    Public Property InAjusteFev30Dias As Integer
    Public Property InJornadaMensal As Integer
    Public Property InAjusteHorasJornada As Integer
    Public Property InDataPonto As Integer
    Public Property InRegraFaltasDias As Integer
    Public Property CdRegimeJornada As Integer
    Public Property CdTpRegJor As Integer
    Public Property TmpParc As Integer
End Class
End Namespace
