''' <summary>
''' Wraps a record container loaded from the data-access class and exposes its row cursor and the
''' columns OPCAO_DESCONTO, ID, ID_PARAMETRO, ID_VERBA, NR_PRIORIDADE, IN_REJEITADO and
''' VL_TOTAL_REJEITADO as typed properties of the current row. The constructor creates the
''' data-access object and then loads the rows, so data is available as soon as the object exists.
''' GravaParametro, GravaVerba and Exclui pass the container or a request to the data-access layer,
''' and a failure copies that layer's message into glfErro, which TemErro and ObtemErro report.
''' Helper methods fill a discount-option combo, look for a repeated ID_VERBA, select combo entries
''' by ItemData, and clear calculations for matrículas linked to given verba IDs.
''' </summary>
Public Class clsSaldoNegativoBloqueioBLL
    Private glfDados As SULibrary.clsContainer
    Private glfSaldoNegativoBloqueioDAL As clsSaldoNegativoBloqueioDAL
    Private glfErro As String

    ''' <summary>
    ''' glfErro is cleared only in the constructor and in Inicializa, so a message set by an earlier
    ''' failed call is still reported after later successful calls.
    ''' </summary>
    Public Function TemErro() As Boolean
        Return glfErro <> ""
    End Function

    Public Function ObtemErro() As String
        Return glfErro
    End Function

    Private Sub Class_Initialize_VB6()
        Call Inicializa()
    End Sub

    ''' <summary>
    ''' Loads every parameter/verba row through the DAL into glfDados and returns True on success;
    ''' otherwise it stores the DAL message and returns False. glfSaldoNegativoBloqueioDAL must
    ''' already exist, which is why New creates it before this runs.
    ''' </summary>
    Private Function Inicializa() As Boolean
        Dim bln As Boolean

        glfDados = New SULibrary.clsContainer

        bln = False
        Me.glfErro = ""

        ' The empty container created above is replaced by the one the DAL builds. Unlike Obtem,
        ' this path adds no IN_REJEITADO or VL_TOTAL_REJEITADO fields.
        glfDados = Me.glfSaldoNegativoBloqueioDAL.Obtem()

        If Me.glfSaldoNegativoBloqueioDAL.TemErro Then
            Me.glfErro = Me.glfSaldoNegativoBloqueioDAL.ObtemErro()
        Else
            bln = True
        End If

        Inicializa = bln

    End Function

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    Public Property Index() As Integer
        Get
            Index = Me.glfDados.Index
        End Get
        Set(value As Integer)
            Me.glfDados.Index = value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    Public Sub Insert()
        Call Me.glfDados.Insert()
    End Sub

    Public Sub MoveFirst()
        Call Me.glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        Call Me.glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        Call Me.glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        Call Me.glfDados.MovePrevious()
    End Sub

    ''' <summary>
    ''' Moves the container to parIndex first, because the container's Delete removes whichever row
    ''' is current.
    ''' </summary>
    Public Sub Delete(parIndex As Short)
        Me.glfDados.Index = parIndex
        Call Me.glfDados.Delete()
    End Sub

    Public Sub DeleteAll()
        Call Me.glfDados.DeleteAll()
    End Sub

    ''' <summary>
    ''' Each field property reads or writes the named column of the container's current row, so
    ''' callers position the cursor with Index or the Move methods first. Values pass through
    ''' AsInteger into a Short.
    ''' </summary>
    Public Property OPCAO_DESCONTO() As Short
        Get
            OPCAO_DESCONTO = Me.glfDados.FieldByName("OPCAO_DESCONTO").AsInteger
        End Get
        Set(value As Short)
            Me.glfDados.FieldByName("OPCAO_DESCONTO").AsInteger = value
        End Set
    End Property

    Public Property ID() As Short
        Get
            ID = Me.glfDados.FieldByName("ID").AsInteger
        End Get
        Set(value As Short)
            Me.glfDados.FieldByName("ID").AsInteger = value
        End Set
    End Property

    Public Property ID_PARAMETRO() As Short
        Get
            ID_PARAMETRO = Me.glfDados.FieldByName("ID_PARAMETRO").AsInteger
        End Get
        Set(value As Short)
            Me.glfDados.FieldByName("ID_PARAMETRO").AsInteger = value
        End Set
    End Property

    Public Property ID_VERBA() As Short
        Get
            ID_VERBA = Me.glfDados.FieldByName("ID_VERBA").AsInteger
        End Get
        Set(value As Short)
            Me.glfDados.FieldByName("ID_VERBA").AsInteger = value
        End Set
    End Property

    Public Property NR_PRIORIDADE() As Short
        Get
            NR_PRIORIDADE = Me.glfDados.FieldByName("NR_PRIORIDADE").AsInteger
        End Get
        Set(value As Short)
            Me.glfDados.FieldByName("NR_PRIORIDADE").AsInteger = value
        End Set
    End Property


    ''' <summary>
    ''' This column and VL_TOTAL_REJEITADO are added by Obtem, so they can be used only after a
    ''' successful Obtem.
    ''' </summary>
    Public Property IN_REJEITADO() As Boolean
        Get
            IN_REJEITADO = Me.glfDados.FieldByName("IN_REJEITADO").AsBoolean
        End Get
        Set(value As Boolean)
            Me.glfDados.FieldByName("IN_REJEITADO").AsBoolean = value
        End Set
    End Property

    Public Property VL_TOTAL_REJEITADO() As Double
        Get
            VL_TOTAL_REJEITADO = Me.glfDados.FieldByName("VL_TOTAL_REJEITADO").AsCurrency
        End Get
        Set(value As Double)
            Me.glfDados.FieldByName("VL_TOTAL_REJEITADO").AsCurrency = value
        End Set
    End Property

    ''' <summary>
    ''' Empties the current container, reloads it from the DAL, and then appends the IN_REJEITADO
    ''' (boolean) and VL_TOTAL_REJEITADO (currency) columns, which the DAL query does not return.
    ''' </summary>
    Public Function Obtem() As Boolean


        Dim bln As Boolean

        bln = False
        Me.glfDados.DeleteAll()

        Me.glfDados = Me.glfSaldoNegativoBloqueioDAL.Obtem()

        If Me.glfSaldoNegativoBloqueioDAL.TemErro Then
            Me.glfErro = Me.glfSaldoNegativoBloqueioDAL.ObtemErro()
        Else
            glfDados.AddField("IN_REJEITADO", SULibrary.enuContainerDataType.ctBoolean)
            glfDados.AddField("VL_TOTAL_REJEITADO", SULibrary.enuContainerDataType.ctCurrency)
            bln = True
        End If
        Obtem = bln

    End Function

    ''' <summary>
    ''' Hands the whole container to the DAL, which uses the current row's ID_PARAMETRO and
    ''' OPCAO_DESCONTO to insert or update the parameter record.
    ''' </summary>
    Public Function GravaParametro() As Boolean


        If Not Me.glfSaldoNegativoBloqueioDAL.GravaParametro(Me.glfDados) Then
            Me.glfErro = Me.glfSaldoNegativoBloqueioDAL.ObtemErro
            GravaParametro = False

        Else

            GravaParametro = True
        End If
    End Function

    Public Function GravaVerba() As Boolean
        ' A zero ID_VERBA on the current row is rejected before any database call.
        If Me.ID_VERBA = 0 Then
            glfErro = "Verba igual a 0 é inválida."
            GravaVerba = False
        ElseIf Not Me.glfSaldoNegativoBloqueioDAL.GravaVerba(Me.glfDados) Then
            Me.glfErro = Me.glfSaldoNegativoBloqueioDAL.ObtemErro()
            GravaVerba = False
        Else

            GravaVerba = True
        End If
    End Function

    ''' <summary>
    ''' Removes every verba and parameter row in the database. The in-memory container is left
    ''' unchanged.
    ''' </summary>
    Public Function Exclui() As Boolean
        If Not Me.glfSaldoNegativoBloqueioDAL.Exclui Then
            Me.glfErro = Me.glfSaldoNegativoBloqueioDAL.ObtemErro()
            Exclui = False
        Else

            Exclui = True
        End If
    End Function

    ''' <summary>
    ''' Collects every positive ID_VERBA from the current and previous sets, asks the DAL for
    ''' matrícula/contract pairs tied to those IDs at glbDtRef, and calls DeletaCalculoMatricula for
    ''' each pair. It returns True in every case.
    ''' </summary>
    Public Function DeletaCalculo(parVerbas As SULibrary.clsContainer, parVerbasAnterior As SULibrary.clsContainer) As Boolean
        ' Starting the list with 0 keeps the IN clause valid when no positive ID exists. For
        ' example, IDs 5 and 7 give " (0,5,7)", and no IDs give " (0)".
        Dim strVerbas As String = " (0"
        Dim dadosMatriculaCalculo As New SULibrary.clsContainer

        parVerbas.MoveFirst()
        Do While Not parVerbas.EOF
            If parVerbas.FieldByName("ID_VERBA").AsInteger > 0 Then
                strVerbas = strVerbas & "," & parVerbas.FieldByName("ID_VERBA").AsInteger
            End If
            parVerbas.MoveNext()
        Loop
        ' The previous set is read only when it has fields, so a container that was never loaded
        ' is skipped.
        If parVerbasAnterior.FieldCount > 0 Then
            parVerbasAnterior.MoveFirst()
            Do While Not parVerbasAnterior.EOF
                If parVerbasAnterior.FieldByName("ID_VERBA").AsInteger > 0 Then
                    strVerbas = strVerbas & "," & parVerbasAnterior.FieldByName("ID_VERBA").AsInteger
                End If
                parVerbasAnterior.MoveNext()
            Loop
        End If

        strVerbas = strVerbas + ")"

        dadosMatriculaCalculo = Me.glfSaldoNegativoBloqueioDAL.ConsultaMatriculasPorVerba(strVerbas, glbDtRef)
        Do While Not dadosMatriculaCalculo.EOF
            ' Clears the calculation for each pair, passing glbDtRef formatted day/month/year.
            Call DeletaCalculoMatricula(0, dadosMatriculaCalculo.FieldByName("cdMatricula").AsInteger, dadosMatriculaCalculo.FieldByName("sqContrato").AsInteger, VBLibrary.VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0), 9, 9, False, False, False, 0, True, 0)
            dadosMatriculaCalculo.MoveNext()
        Loop

        dadosMatriculaCalculo = Nothing
        Return True
    End Function

    ''' <summary>
    ''' parObjeto is late-bound, so any object with AddItem, ItemData and NewIndex will do. Each
    ''' ItemData is set on the entry just added through NewIndex. The blank entry gets -1, and the
    ''' three options get 1, 2 and 3.
    ''' </summary>
    Public Function CarregaItensCombo(parObjeto As Object) As Boolean

        parObjeto.AddItem("")
        parObjeto.ItemData(parObjeto.NewIndex) = -1

        parObjeto.AddItem("Não Desconta")
        parObjeto.ItemData(parObjeto.NewIndex) = 1

        parObjeto.AddItem("Desconta por prioridade")
        parObjeto.ItemData(parObjeto.NewIndex) = 2

        parObjeto.AddItem("Desconta se tem saldo")
        parObjeto.ItemData(parObjeto.NewIndex) = 3

        CarregaItensCombo = True
    End Function

    ''' <summary>
    ''' Returns True when a row other than Row already has ID_VERBA equal to Value as text. For
    ''' example, if Value is "12" and only row Row holds 12, the result is False. The loop stops
    ''' after the first match and leaves the container's cursor moved.
    ''' </summary>
    Public Function VerificaVerbaInformada(parDados As SULibrary.clsContainer, Row As Integer, Value As String) As Boolean
        Dim Result As Boolean = False

        parDados.MoveFirst()

        Do While Not parDados.EOF And Result = False
            Result = parDados.FieldByName("ID_VERBA").AsString = Value And parDados.Index <> Row

            parDados.MoveNext()
        Loop

        VerificaVerbaInformada = Result
    End Function

    ''' <summary>
    ''' Selects the entry whose ItemData, as a string, equals the trimmed parItemData, so " 2 "
    ''' matches ItemData 2. If nothing matches, ListIndex stays at -1 (no selection).
    ''' </summary>
    Public Sub DefinirComboBoxIndexPorItemData(parObjeto As VBLibrary.VB6ComboBox, parItemData As Object)
        Dim strItemDataUCase As String
        Dim intIndex As Short

        strItemDataUCase = Trim(CType(parItemData, String))

        parObjeto.ListIndex = -1

        For intIndex = 0 To parObjeto.ListCount - 1 Step 1
            If CType(parObjeto.ItemData(intIndex), String) = strItemDataUCase Then
                parObjeto.ListIndex = intIndex
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The DAL is created before Class_Initialize_VB6 because Inicializa calls it straight away.
    ''' </summary>
    Public Sub New()

        glfSaldoNegativoBloqueioDAL = New clsSaldoNegativoBloqueioDAL
        glfErro = ""

        Class_Initialize_VB6()

    End Sub

End Class
