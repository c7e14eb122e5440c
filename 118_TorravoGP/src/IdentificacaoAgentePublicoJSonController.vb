''' <summary>
''' Builds one root DTO per UnidadeGestora from a list of events, in order of first appearance. The
''' DAO loads all DTOs for the whole list in one call. Each event is then matched to its DTO by
''' CdMatricula and SqContrato; First throws if there is no match. The event gets the hash of that
''' DTO, and both the DTO and the event are appended to their unit's root.
''' </summary>
Public Class IdentificacaoAgentePublicoJSonController
    Inherits JSonController(Of IdentificacaoAgentePublico, IdentificacaoAgentePublicoJSonRootDto)
    Public Overrides Function GerarJSonDto(eventos As List(Of IdentificacaoAgentePublico)) As List(Of IdentificacaoAgentePublicoJSonRootDto)
        Dim jsonItems As New List(Of IdentificacaoAgentePublicoJSonRootDto)

        Dim Grupo1 = IdentificacaoAgentePublicoDao.CarregarIdentificacoesAgentesPublicosDto(eventos)

        For Each e In eventos
            Dim itemLinq = (From dto In Grupo1 Where dto.CdMatricula = e.cdMatricula AndAlso dto.SqContrato = e.sqContrato).First
            Dim root = (From r In jsonItems Where r.UnidadeGestora = e.UnidadeGestora).FirstOrDefault
            If root Is Nothing Then
                root = New IdentificacaoAgentePublicoJSonRootDto() With {.UnidadeGestora = e.UnidadeGestora}
                jsonItems.Add(root)
            End If

            e.Hash = GerarHash(itemLinq)
            root.Items.Add(itemLinq)
            root.Eventos.Add(e)
        Next
        Return jsonItems
    End Function
End Class
