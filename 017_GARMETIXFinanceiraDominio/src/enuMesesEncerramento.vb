''' <summary>
''' Closing periods: months keep their calendar numbers 1 to 12, and codes 13 to 16 follow for the
''' non-month closings.
''' </summary>
Public Enum enuMesesEncerramento
  Janeiro = 1
  Fevereiro = 2
  Marco = 3
  Abril = 4
  Maio = 5
  Junho = 6
  Julho = 7
  Agosto = 8
  Setembro = 9
  Outubro = 10
  Novembro = 11
  Dezembro = 12
  EncerramentoExercicio = 13
  EncerramentoParcial = 14
  EncerramentoPos = 15
  DezembroPos = 16
End Enum
