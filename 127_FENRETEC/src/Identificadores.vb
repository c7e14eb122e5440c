''' <summary>
''' Holds two public string constants naming the vendor and the software.
''' </summary>
Public Class Identificadores

  Public Const DescricaoEmpresaTI As String = "Wellatro S/A Tecnologia e Gestão Em Serviços"
  Public Const DescritivoSoftware As String = "GARMETIX IA - Informações Automatizadas TCE/SC"

End Class
