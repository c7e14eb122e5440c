''' <summary>
''' Turns a batch of active agent functional data events into one JSON root per UnidadeGestora. It
''' loads every item DTO in one call, then matches each event to its DTO by EventoUId; First throws
''' if no DTO matches. A root is created the first time a unit appears and is reused after that.
''' Each event is hashed from its item, then the item and the event are added to that root. No count
''' is set on the root.
''' </summary>
Public Class DadosFuncionaisAgentePublicoAtivoJSonController
    Inherits JSonController(Of DadosFuncionaisAgentePublicoAtivo, DadosFuncionaisAgentePublicoAtivoJSonRootDto)

    Public Overrides Function GerarJSonDto(eventos As List(Of DadosFuncionaisAgentePublicoAtivo)) As List(Of DadosFuncionaisAgentePublicoAtivoJSonRootDto)
        Dim dto As New DadosFuncionaisAgentePublicoAtivoJSonRootDto()
        Dim retorno As New List(Of DadosFuncionaisAgentePublicoAtivoJSonRootDto)()
        Dim dadosFuncionaisAgentesPublicosAtivos = DadosFuncionaisAgentePublicoAtivoDao.CarregarDadosFuncionaisAgentesPublicosAtivosDto(eventos)
        For Each evento In eventos
            Dim item = dadosFuncionaisAgentesPublicosAtivos.Where(Function(x) x.EventoUId = evento.UId).First()
            Dim dtoAtivos = retorno.FirstOrDefault(Function(r) r.UnidadeGestora = evento.UnidadeGestora)
            If dtoAtivos Is Nothing Then
                dtoAtivos = New DadosFuncionaisAgentePublicoAtivoJSonRootDto() With {.UnidadeGestora = evento.UnidadeGestora}
                retorno.Add(dtoAtivos)
            End If
            evento.Hash = JSonController(Of DadosFuncionaisAgentePublicoAtivo, DadosFuncionaisAgentePublicoAtivoJSonRootDto).GerarHash(item)
            dtoAtivos.Items.Add(item)
            dtoAtivos.Eventos.Add(evento)
        Next
        Return retorno
    End Function
End Class
