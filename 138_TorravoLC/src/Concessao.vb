''' <summary>
''' The kind of concession of a process (ProcessoLicitatorio.idConcessao), 0 when the process is
''' no concession.
''' </summary>
Public Enum Concessao
    NaoDefinido = 0
    Capitalizacao = 1
    Consorcio = 2
    GarantiaSorteio = 3
    Prémios = 4
End Enum
