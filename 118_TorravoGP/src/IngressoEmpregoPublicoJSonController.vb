' Builds JSON root DTOs from entry events. It loads the DTOs in one batch, matches each event by
' matricula and contract, formats fields, attaches the event and writes the DTO's hash back to it.
Imports VBLibrary

Public Class IngressoEmpregoPublicoJSonController
    Inherits JSonController(Of IngressoEmpregoPublico, IngressoEmpregoPublicoJSonRootDto)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function GerarJSonDto(eventos As List(Of IngressoEmpregoPublico)) As System.Collections.Generic.List(Of IngressoEmpregoPublicoJSonRootDto)
        Dim ret As List(Of IngressoEmpregoPublicoJSonRootDto) = New List(Of IngressoEmpregoPublicoJSonRootDto)

        Dim eventosDto As List(Of IngressoEmpregoPublicoJSonRootDto) = IngressoEmpregoPublicoDao.CarregarIngressoEmpregoPublicoDto(eventos)

        For Each evento In eventos
            ' First throws when no loaded DTO matches the event.
            Dim dto = (From p In eventosDto Where p.CdMatricula = evento.cdMatricula AndAlso p.SqContrato = evento.sqContrato).First

            dto.UnidadeGestora = evento.UnidadeGestora
            dto.NumeroEdital = VB6Methods.Format6(dto.NumeroEdital, "0000/0000", 0, 0)
            ' D5 zero-pads to five digits, so 40 becomes "00040".
            dto.QuantidadeCargaHoraria = dto.QuantidadeCargaHoraria_I.ToString("D5")
            dto.Eventos.Add(evento)

            ' Hashed last so the hash covers every edit above.
            evento.Hash = JSonController(Of IngressoEmpregoPublico, IngressoEmpregoPublicoJSonRootDto).GerarHash(dto)
            ret.Add(dto)
        Next

        Return ret
    End Function

End Class
