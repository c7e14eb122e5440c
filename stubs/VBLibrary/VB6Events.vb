' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms

''' <summary>Lets a control array tell who handles its elements' events, for the elements it
''' holds now and for those that Load adds later.</summary>
Friend Interface IVB6ControlArray
    Sub AoCarregar(ByVal acao As Action(Of Integer, Control))
End Interface

''' <summary>
''' Connects the VB6 event procedures that migrated code names but never wires: a control
''' array's Name_Event(Index, ...) procedures (VB6 passes the element's index first) and the
''' form's Form_Load.
''' </summary>
Friend Module VB6EventWiring

    Private Const Membros As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

    ''' <summary>Wires the Name_Event procedures of each control array field of the host that is
    ''' not wired yet (the set remembers the arrays done).</summary>
    Friend Sub LigaMatrizes(ByVal host As Object, ByVal ligadas As HashSet(Of Object))
        Dim metodos As New List(Of MethodInfo)
        Dim campos As New List(Of FieldInfo)
        Dim t = host.GetType()
        While t IsNot Nothing AndAlso t IsNot GetType(Object)
            metodos.AddRange(t.GetMethods(Membros))
            campos.AddRange(t.GetFields(Membros))
            t = t.BaseType
        End While
        For Each campo In campos
            Dim matriz = TryCast(campo.GetValue(host), IVB6ControlArray)
            If matriz Is Nothing OrElse ligadas.Contains(matriz) Then Continue For
            ligadas.Add(matriz)
            Dim prefixo = campo.Name & "_"
            Dim procedimentos = metodos.Where(Function(m) m.Name.StartsWith(prefixo, StringComparison.OrdinalIgnoreCase) AndAlso
                                                  m.GetParameters().Length >= 1 AndAlso
                                                  String.Equals(m.GetParameters()(0).Name, "Index", StringComparison.OrdinalIgnoreCase)).ToList()
            If procedimentos.Count = 0 Then Continue For
            matriz.AoCarregar(Sub(indice, controle)
                                  For Each m In procedimentos
                                      LigaEvento(host, m, m.Name.Substring(prefixo.Length), indice, controle)
                                  Next
                              End Sub)
        Next
    End Sub

    ''' <summary>Wires one procedure to one element: to the VB6-style event of that name that the
    ''' control declares, else to the Windows Forms event that stands for it.</summary>
    Private Sub LigaEvento(ByVal host As Object, ByVal metodo As MethodInfo, ByVal nomeEvento As String, ByVal indice As Integer, ByVal controle As Control)
        Dim evento = EventoVB6(controle.GetType(), nomeEvento)
        If evento IsNot Nothing Then
            evento.AddEventHandler(controle, Adaptador(evento.EventHandlerType, host, metodo, indice))
            Exit Sub
        End If
        Select Case nomeEvento.ToUpperInvariant()
            Case "CLICK"
                AddHandler controle.Click, Sub(s, e) Invoca(host, metodo, New Object() {indice})
            Case "DBLCLICK"
                AddHandler controle.DoubleClick, Sub(s, e) Invoca(host, metodo, New Object() {indice})
            Case "KEYDOWN"
                AddHandler controle.KeyDown, Sub(s, e)
                                                 Dim args As Object() = {indice, CShort(e.KeyCode), Shift6(e)}
                                                 Invoca(host, metodo, args)
                                                 ' A procedure that sets KeyCode to 0 swallows the key.
                                                 If CShort(args(1)) = 0 Then e.Handled = True : e.SuppressKeyPress = True
                                             End Sub
        End Select
    End Sub

    Private Function Shift6(ByVal e As KeyEventArgs) As Short
        Return CShort(If(e.Shift, VBRUN.ShiftConstants.vbShiftMask, 0) Or If(e.Control, VBRUN.ShiftConstants.vbCtrlMask, 0) Or If(e.Alt, VBRUN.ShiftConstants.vbAltMask, 0))
    End Function

    ''' <summary>The event of that name that the control's own (non Windows Forms) classes
    ''' declare, as VB6-style controls do (e.g. MouseMove(Button, Shift, x, y)).</summary>
    Private Function EventoVB6(ByVal tipo As Type, ByVal nome As String) As EventInfo
        Dim t = tipo
        While t IsNot Nothing AndAlso t.Assembly IsNot GetType(Control).Assembly
            Dim ev = t.GetEvent(nome, Membros Or BindingFlags.IgnoreCase)
            If ev IsNot Nothing Then Return ev
            t = t.BaseType
        End While
        Return Nothing
    End Function

    ''' <summary>A handler of the event's delegate type that calls the procedure with the index
    ''' first and the event's arguments after it, and hands back what the procedure set in the
    ''' ByRef arguments.</summary>
    Private Function Adaptador(ByVal tipoDelegate As Type, ByVal host As Object, ByVal metodo As MethodInfo, ByVal indice As Integer) As [Delegate]
        Dim parametros = tipoDelegate.GetMethod("Invoke").GetParameters().Select(Function(p) Expression.Parameter(p.ParameterType, p.Name)).ToArray()
        Dim args = Expression.Variable(GetType(Object()), "args")
        Dim valores As New List(Of Expression) From {Expression.Constant(CObj(indice), GetType(Object))}
        valores.AddRange(parametros.Select(Function(p) CType(Expression.Convert(p, GetType(Object)), Expression)))
        Dim corpo As New List(Of Expression) From {
            Expression.Assign(args, Expression.NewArrayInit(GetType(Object), valores)),
            Expression.Call(GetType(VB6EventWiring).GetMethod(NameOf(Invoca), BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public), Expression.Constant(host, GetType(Object)), Expression.Constant(metodo, GetType(MethodInfo)), args)}
        For i = 0 To parametros.Length - 1
            If parametros(i).IsByRef Then corpo.Add(Expression.Assign(parametros(i), Expression.Convert(Expression.ArrayIndex(args, Expression.Constant(i + 1)), parametros(i).Type)))
        Next
        Return Expression.Lambda(tipoDelegate, Expression.Block({args}, corpo), parametros).Compile()
    End Function

    ''' <summary>Calls the procedure with the arguments converted to its parameter types and
    ''' puts back in the array, in the arguments' own types, what it set in its ByRef ones.</summary>
    Friend Sub Invoca(ByVal host As Object, ByVal metodo As MethodInfo, ByVal args As Object())
        Dim ps = metodo.GetParameters()
        Dim chamada(ps.Length - 1) As Object
        For i = 0 To ps.Length - 1
            Dim t = If(ps(i).ParameterType.IsByRef, ps(i).ParameterType.GetElementType(), ps(i).ParameterType)
            chamada(i) = If(i < args.Length, Converte(args(i), t), If(t.IsValueType, Activator.CreateInstance(t), Nothing))
        Next
        Try
            metodo.Invoke(host, chamada)
        Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
        For i = 0 To Math.Min(ps.Length, args.Length) - 1
            If ps(i).ParameterType.IsByRef Then args(i) = If(args(i) Is Nothing, chamada(i), Converte(chamada(i), args(i).GetType()))
        Next
    End Sub

    Private Function Converte(ByVal valor As Object, ByVal tipo As Type) As Object
        If valor Is Nothing OrElse tipo.IsInstanceOfType(valor) Then Return valor
        If tipo.IsEnum Then Return [Enum].ToObject(tipo, valor)
        If TypeOf valor Is IConvertible AndAlso GetType(IConvertible).IsAssignableFrom(tipo) Then Return Convert.ChangeType(valor, tipo)
        Return valor
    End Function

    ''' <summary>Runs the form's VB6 event procedure of that name (Form_Load) unless a Handles
    ''' clause already ties it to the Windows Forms event (the key of that event in Events).</summary>
    Friend Sub ChamaProcedimento(ByVal host As Control, ByVal nome As String, ByVal ligados As [Delegate])
        Dim metodo As MethodInfo = Nothing
        Dim t = host.GetType()
        While metodo Is Nothing AndAlso t IsNot Nothing AndAlso t IsNot GetType(Control)
            metodo = t.GetMethod(nome, Membros, Nothing, Type.EmptyTypes, Nothing)
            t = t.BaseType
        End While
        If metodo Is Nothing Then Exit Sub
        If ligados IsNot Nothing AndAlso ligados.GetInvocationList().Any(Function(d) d.Target Is host AndAlso (d.Method = metodo OrElse ChamaMetodo(d.Method, metodo))) Then Exit Sub
        Invoca(host, metodo, New Object() {})
    End Sub

    ''' <summary>True when the stub the compiler made for a Handles clause on a procedure without
    ''' parameters calls that procedure.</summary>
    Private Function ChamaMetodo(ByVal stub As MethodInfo, ByVal alvo As MethodInfo) As Boolean
        Return MetodosChamados(stub).Contains(alvo)
    End Function

    ''' <summary>The methods a method's body calls (the tokens after its call and callvirt).</summary>
    Private Function MetodosChamados(ByVal metodo As MethodBase) As List(Of MethodBase)
        Dim chamados As New List(Of MethodBase)
        Dim corpo = metodo.GetMethodBody()
        If corpo Is Nothing Then Return chamados
        Dim il = corpo.GetILAsByteArray()
        For i = 0 To il.Length - 5
            If il(i) = &H28 OrElse il(i) = &H6F Then
                Try
                    chamados.Add(metodo.Module.ResolveMethod(BitConverter.ToInt32(il, i + 1)))
                Catch ex As Exception
                    ' Bytes that only look like a call: no method behind the token.
                End Try
            End If
        Next
        Return chamados
    End Function

    ''' <summary>What the form's own constructors build: "InitializeComponents" (all, with the
    ''' control arrays), "InitializeComponent" (the controls only: the compiler's New of a
    ''' designer form) or "" (nothing: the base builds them).</summary>
    Friend Function ConstrucaoPropria(ByVal tipo As Type) As String
        Dim chamados = tipo.GetConstructors(Membros).SelectMany(Function(c) MetodosChamados(c)).
            Where(Function(m) m.GetParameters().Length = 0).Select(Function(m) m.Name).ToList()
        If chamados.Contains("InitializeComponents") Then Return "InitializeComponents"
        If chamados.Contains("InitializeComponent") Then Return "InitializeComponent"
        Return ""
    End Function

    ''' <summary>Makes each control array field still empty from the controls named after it
    ''' (Fig_000, Fig_001...: the number is the index), as the designer's InitializeComponents does.</summary>
    Friend Sub MontaMatrizes(ByVal host As Object)
        Dim t = host.GetType()
        Dim todos As New List(Of MemberInfo)
        While t IsNot Nothing AndAlso t IsNot GetType(Object)
            todos.AddRange(t.GetFields(Membros))
            todos.AddRange(t.GetProperties(Membros).Where(Function(p) p.GetIndexParameters().Length = 0 AndAlso p.CanRead))
            t = t.BaseType
        End While
        For Each campo In todos.OfType(Of FieldInfo)().ToList()
            If Not campo.FieldType.IsGenericType OrElse campo.FieldType.GetGenericTypeDefinition() IsNot GetType(VB6ControlArray(Of )) OrElse campo.GetValue(host) IsNot Nothing Then Continue For
            Dim tipoElemento = campo.FieldType.GetGenericArguments()(0)
            Dim elementos As New SortedDictionary(Of Integer, Object)
            For Each m In todos
                Dim nome = m.Name.TrimStart("_"c)
                Dim indice As Integer
                If nome.Length <= campo.Name.Length + 1 OrElse Not nome.StartsWith(campo.Name & "_", StringComparison.OrdinalIgnoreCase) OrElse
                   Not Integer.TryParse(nome.Substring(campo.Name.Length + 1), indice) OrElse elementos.ContainsKey(indice) Then Continue For
                Dim valor = If(TypeOf m Is FieldInfo, CType(m, FieldInfo).GetValue(host), CType(m, PropertyInfo).GetValue(host))
                If valor IsNot Nothing AndAlso tipoElemento.IsInstanceOfType(valor) Then elementos(indice) = valor
            Next
            If elementos.Count = 0 Then Continue For
            Dim lista = Array.CreateInstance(tipoElemento, elementos.Keys.Max() + 1)
            For Each par In elementos
                lista.SetValue(par.Value, par.Key)
            Next
            campo.SetValue(host, Activator.CreateInstance(campo.FieldType, lista))
        Next
    End Sub

End Module

Namespace Events
    ''' <summary>The type of a VB6 event without arguments (Click(), Change(), ...), for code that
    ''' subscribes to one with a delegate.</summary>
    Public Delegate Sub VB6EventHandler()
End Namespace
