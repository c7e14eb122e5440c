Imports System.Reflection

Public MustInherit Class clsFindSubclasses
    ''' <summary>Retorna todos os tipos da assembly da classe derivada que herdem de TBaseType</summary>
    Public Function Find(Of TBaseType)() As IEnumerable(Of Type)
        ' Only the assembly of the concrete derived class is scanned. Indirect and abstract
        ' subclasses are included, but TBaseType itself is not.
        Return Me.GetType.Assembly.GetTypes.Where(Function(x) x.IsSubclassOf(GetType(TBaseType)))
    End Function

End Class
