' Declares a disposable contract with one NaturezaReceitaViewModel lookup by id and Short
' exercise, and a per-year map from String to Integer.
Imports VBLibrary

Public Interface INaturezaReceitaServico
    Inherits IDisposable
    Function ObterNaturezaTCE(parIdNaturezaReceitaPPA As Integer, parExercicio As Short, parDataBasePPA As DAODatabase) As NaturezaReceitaViewModel
    Function BuscaDicNaturezaIDAno(parAno As Integer, parDataBasePPA As DAODatabase) As Dictionary(Of String, Integer)
End Interface
