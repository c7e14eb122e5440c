''' <summary>
''' Brings the company's eSocial structure to a layout version: runs, in order, the layout steps
''' (IeSocialAtualizaVersao) up to parVersaoLayout. The step that is running shows its message
''' through the caller's notifier, which this object holds (Caption). When a step fails, ErrNumber,
''' ErrDescription and ErrSql tell why, for the caller's log.
''' </summary>
Friend Class clseSocialAtualiza

    ''' <summary>The layout versions and their steps, in order.</summary>
    Private Shared ReadOnly glfPassos As Type()() = {
        New Type() {GetType(ESocialUpdateStep0204)},
        New Type() {GetType(ESocialUpdateStep020402)}}
    Private Shared ReadOnly glfVersoes As String() = {"02.04.00", "02.04.02"}

    Public Property ErrNumber As Double
    Public Property ErrDescription As String = ""
    Public Property ErrSql As String = ""

    ''' <summary>The last message of the step that runs.</summary>
    Public Property Caption As String = ""

    Public Function Atualiza_eSocial(ByVal parNotificador As clsNotificador, ByVal parVersaoLayout As String) As Boolean
        ErrNumber = 0
        ErrDescription = ""
        ErrSql = ""
        parNotificador.ConfiguraObjeto(Me)
        Try
            For locIndice As Integer = 0 To glfVersoes.Length - 1
                If String.CompareOrdinal(glfVersoes(locIndice), parVersaoLayout) > 0 Then Exit For
                For Each locTipo As Type In glfPassos(locIndice)
                    Dim locPasso As IeSocialAtualizaVersao = DirectCast(Activator.CreateInstance(locTipo, True), IeSocialAtualizaVersao)
                    If Not locPasso.AtualizaVersao(parNotificador) Then
                        ErrNumber = Err.Number
                        ErrDescription = If(Err.Description <> "", Err.Description, "Falha na atualização do eSocial (" & glfVersoes(locIndice) & "): " & Caption)
                        ErrSql = glbSQL
                        Return False
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            ErrNumber = Err.Number
            ErrDescription = ex.Message
            ErrSql = glbSQL
            Return False
        End Try
    End Function

End Class
