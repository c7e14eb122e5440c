''' <summary>
''' The initial load of the audit court's (FENRETEC, SC) events: the date from which each
''' management unit's events count (DORVOLIX_CARGAINICIAL, one row a unit; the event triggers skip
''' what ended before it). The events of the load themselves are not in any file: this records the
''' date only.
''' </summary>
Public Class FenreTecCargaInicial

    ''' <summary>Records today as the initial load of every unit (parTodasUnidades) or of parUnidadeGestora.</summary>
    Public Sub EfetuarCargaInicial(ByVal parTodasUnidades As Boolean, ByVal parUnidadeGestora As String)
        Dim locUnidades As New List(Of String)
        If parTodasUnidades Then
            Dim locRs As DAORecordset = Nothing
            funConsultaSQLEx("SELECT DISTINCT CD_UNIDADE_GESTORA FROM DORVOLIX_PARAMETRIZACAO_UG", 0, glbDatabaseEmpresaODBC, locRs)
            While Not locRs.EOF
                locUnidades.Add(CStr(locRs("CD_UNIDADE_GESTORA").Value))
                locRs.MoveNext()
            End While
            locRs.Close()
        Else
            locUnidades.Add(parUnidadeGestora)
        End If
        For Each locUnidade As String In locUnidades
            If Not supExecutaSQLParametros("DELETE FROM DORVOLIX_CARGAINICIAL WHERE UnidadeGestora = ?", glbDatabaseEmpresaODBC, locUnidade) OrElse
               Not supExecutaSQLParametros("INSERT INTO DORVOLIX_CARGAINICIAL (UnidadeGestora, Data) VALUES (?, ?)", glbDatabaseEmpresaODBC, locUnidade, Today) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Next
    End Sub

End Class
