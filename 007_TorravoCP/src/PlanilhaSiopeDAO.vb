''' <summary>
''' Friend class with no members, so it holds no state.
''' </summary>
Friend Class PlanilhaSiopeDAO

End Class
