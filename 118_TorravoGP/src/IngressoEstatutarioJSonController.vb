' Builds the JSON root DTOs for statutory-entry events. It loads every DTO in one DAO call, then
' matches each event to its DTO by CdMatricula and SqContrato, fills in the derived fields, and
' stores a hash of the DTO on the event.
Imports Torravo.GP.Dominio
Imports Torravo.GP.DAO
Imports Torravo.GP.Dominio.Dtos.TORRAVO
Imports Torravo.GP.Dtos.TORRAVO

Public Class IngressoEstatutarioJSonController
    Inherits JSonController(Of IngressoEstatutario, IngressoEstatutarioJsonRootDto)
    Public Overrides Function GerarJSonDto(eventos As List(Of IngressoEstatutario)) As List(Of IngressoEstatutarioJsonRootDto)
        Dim jsonRoot = New List(Of IngressoEstatutarioJsonRootDto)

        Dim lista As List(Of IngressoEstatutarioJsonRootDto) = IngressoEstatutarioDao.CarregarIngressoEstatutarioDto(eventos)

        For Each evento In eventos
            ' First throws if no DTO matches the event, and only the first match is used.
            Dim firstDto = lista.Where(Function(c) c.CdMatricula = evento.CdMatricula AndAlso c.SqContrato = evento.SqContrato).First()
            firstDto.UnidadeGestora = evento.UnidadeGestora
            If Not String.IsNullOrWhiteSpace(firstDto.NumeroDecisaoJudicial) Then
                ' The digits are zero-padded to twenty and separators inserted, e.g.
                ' 12345678901234567890 becomes 1234567-89.0123.4.56.7890; non-numeric text makes
                ' ToUInt64 throw.
                firstDto.NumeroDecisaoJudicial = Convert.ToUInt64(firstDto.NumeroDecisaoJudicial).ToString("0000000\-00\.0000\.0\.00\.0000")
            End If
            'Gera o Hash do JSon do evento
            evento.Hash = GerarHash(firstDto)
            firstDto.Eventos.Add(evento)

            jsonRoot.Add(firstDto)
        Next
        Return jsonRoot
    End Function
End Class
