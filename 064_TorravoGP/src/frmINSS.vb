' Passes every screen event to a clrINSS controller, so the form itself keeps no logic. The date
' field, contribution grid, navigation buttons and button-bar handlers each call the matching
' method on Controlador with the same arguments. Controlador creates the controller the first time
' it is read and stores it in a private field. From then on, every handler uses that one instance
' for the life of the form. When the controller is created, it receives this form and seven of its
' controls, and it uses them to act on the screen.
Partial Friend Class frmINSS
    Implements SULibrary.ISUFormControlado(Of clrINSS)

#Region "Controlador"
    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller that all
    ''' handlers share.
    ''' </summary>
    Private glfControlador As clrINSS

    ' Declara propriedade Controlador
    Public ReadOnly Property Controlador() As clrINSS Implements SULibrary.ISUFormControlado(Of clrINSS).Controlador
        Get
            ' Whichever event fires first builds the controller, and later reads return that same
            ' object, so controller state carries over between events. Only this property stores
            ' the result in the field.
            If (glfControlador Is Nothing) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ' Cria instância do controlador, atribui e retorna
    Public Function CriaAssociaControlador() As clrINSS Implements ISUFormControlado(Of clrINSS).CriaAssociaControlador
        ' The property initializers set all seven control references before the object is
        ' returned, so the controller never sees them unset.
        Return New clrINSS(Me) With _
               {.sbbButtonBar = Me.sbbButtonBar, _
                 .mskDtReferencia = Me.mskDtReferencia, _
                 .trgContribPrev = Me.trgContribPrev, _
                 .cmdINSSAnterior = Me.cmdINSSAnterior, _
                 .cmdPrimeiroINSS = Me.cmdPrimeiroINSS, _
                 .cmdProximoINSS = Me.cmdProximoINSS, _
                 .cmdUltimoINSS = Me.cmdUltimoINSS _
                }
    End Function
#End Region

#Region "Funções de Formulário"
    ''' <summary>
    ''' Both arguments are ByRef, so a value the controller writes, such as a nonzero Cancel,
    ''' reaches this method's caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
#End Region

#Region "Eventos de Interface"
    Private Sub mskDtReferencia_ButtonClick() Handles mskDtReferencia.ButtonClick
        Controlador.mskDtReferencia_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub cmdINSSanterior_Click() Handles cmdINSSAnterior.Click
        Controlador.cmdINSSanterior_Click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroINSS_Click() Handles cmdPrimeiroINSS.Click
        Controlador.cmdPrimeiroINSS_Click()
    End Sub

    Private Sub cmdProximoINSS_Click() Handles cmdProximoINSS.Click
        Controlador.cmdProximoINSS_Click()
    End Sub

    Private Sub cmdUltimoINSS_Click() Handles cmdUltimoINSS.Click
        Controlador.cmdUltimoINSS_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskDtReferencia_Leave() Handles mskDtReferencia.Leave
        Controlador.mskDtReferencia_Leave()
    End Sub

    Private Sub trgContribPrev_CellChange() Handles trgContribPrev.CellChange
        Controlador.trgContribPrev_CellChange()
    End Sub

    Private Sub trgContribPrev_Click() Handles trgContribPrev.Click
        Controlador.trgContribPrev_Click()
    End Sub

    Private Sub trgContribPrev_ColumnChange() Handles trgContribPrev.ColumnChange
        Controlador.trgContribPrev_ColumnChange()
    End Sub

    ''' <summary>
    ''' Value is ByRef, so the cell text the controller writes into it is passed back to the grid
    ''' that raised Fetch.
    ''' </summary>
    Private Sub trgContribPrev_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgContribPrev.Fetch
        Controlador.trgContribPrev_Fetch(Row, col, Value)
    End Sub

    Private Sub trgContribPrev_Enter() Handles trgContribPrev.Enter
        Controlador.trgContribPrev_Enter()
    End Sub

    ''' <summary>
    ''' Row is passed ByVal here, unlike in Fetch and CellValidate, so the controller cannot change
    ''' the index the grid reported.
    ''' </summary>
    Private Sub trgContribPrev_RowInsert(ByVal Row As Integer) Handles trgContribPrev.RowInsert
        Controlador.trgContribPrev_RowInsert(Row)
    End Sub

    Private Sub trgContribPrev_RowDelete(ByVal Row As Integer) Handles trgContribPrev.RowDelete
        Controlador.trgContribPrev_RowDelete(Row)
    End Sub

    Private Sub trgContribPrev_RowChange() Handles trgContribPrev.RowChange
        Controlador.trgContribPrev_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel and Value go back through ByRef, which lets the controller reject or rewrite the
    ''' edited cell.
    ''' </summary>
    Private Sub trgContribPrev_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgContribPrev.CellValidate
        Controlador.trgContribPrev_CellValidate(Row, col, Value, Cancel)
    End Sub

#End Region

End Class
