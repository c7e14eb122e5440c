''' <summary>
''' Declares the empty public class Fase, which has no members.
''' </summary>
Public Class Fase

End Class
