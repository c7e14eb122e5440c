''' <summary>An object the framework calls back with a list of values (a tracer of transactions, a
''' handler of a spreadsheet's events, ...), registered by the program where the framework asks for one.</summary>
Public Interface IChamavel
    Function Chama(ParamArray parParametros() As Object) As Object
End Interface
