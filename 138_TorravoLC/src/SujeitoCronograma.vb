''' <summary>
''' The subject side of the schedule observer pair, which accepts an ObservadorCronograma to call.
''' </summary>
Public Interface SujeitoCronograma

    Sub RegistrarObservador(ByVal o As ObservadorCronograma)

End Interface
