''' <summary>
''' Holds the data of one administrative or judicial process as properties and delegates loading,
''' insertion, update and deletion to clsProcessoAdmJudDAL. Each DAL call receives the object
''' itself, so the DAL reads and writes these properties directly. Obtem stores the requested id in
''' Id before loading. Grava inserts when Id is 0 and updates otherwise, so a loaded record is saved
''' back as an update.
''' </summary>
Friend Class clsProcessoAdmJudBLL
    ''' <summary>
    ''' Created in the constructor, so each instance owns its own data-access object.
    ''' </summary>
    Private glfObjProcessoAdmJudDAL As clsProcessoAdmJudDAL


    Private glfID As Integer
    Private glftpInscricao As Integer
    ''' <summary>
    ''' Declared as Double but filled from the record through AsCurrency.
    ''' </summary>
    Private glfnrInscricao As Double
    Private glftpProcesso As Integer
    Private glfnrProcesso As String = ""
    Private glfindSusp As Integer
    Private glfdtDecisao As Date
    Private glfindDeposito As Integer
    Private glfufVara As String = ""
    Private glfcodMunicipio As Integer
    Private glfidVara As String = ""
    Private glfindAutoria As Integer

    Public Sub New()
        glfObjProcessoAdmJudDAL = New clsProcessoAdmJudDAL()
    End Sub

    Public Property Id() As Integer
        Get
            Return glfID
        End Get
        Set(value As Integer)
            glfID = value
        End Set
    End Property

    Public Property tpInscricao() As Integer
        Get
            Return glftpInscricao
        End Get
        Set(value As Integer)
            glftpInscricao = value
        End Set
    End Property
    Public Property nrInscricao() As Double
        Get
            Return glfnrInscricao
        End Get
        Set(value As Double)
            glfnrInscricao = value
        End Set
    End Property
    Public Property tpProcesso() As Integer
        Get
            Return glftpProcesso
        End Get
        Set(value As Integer)
            glftpProcesso = value
        End Set
    End Property
    Public Property nrProcesso() As String
        Get
            Return glfnrProcesso
        End Get
        Set(value As String)
            glfnrProcesso = value
        End Set
    End Property
    Public Property indSusp() As Integer
        Get
            Return glfindSusp
        End Get
        Set(value As Integer)
            glfindSusp = value
        End Set
    End Property
    Public Property dtDecisao() As Date
        Get
            Return glfdtDecisao
        End Get
        Set(value As Date)
            glfdtDecisao = value
        End Set
    End Property
    Public Property indDeposito() As Integer
        Get
            Return glfindDeposito
        End Get
        Set(value As Integer)
            glfindDeposito = value
        End Set
    End Property
    Public Property ufVara() As String
        Get
            Return glfufVara
        End Get
        Set(value As String)
            glfufVara = value
        End Set
    End Property
    Public Property codMunicipio() As Integer
        Get
            Return glfcodMunicipio
        End Get
        Set(value As Integer)
            glfcodMunicipio = value
        End Set
    End Property
    Public Property idVara() As Integer
        Get
            Return glfidVara
        End Get
        Set(value As Integer)
            glfidVara = value
        End Set
    End Property
    Public Property indAutoria() As Integer
        Get
            Return glfindAutoria
        End Get
        Set(value As Integer)
            glfindAutoria = value
        End Set
    End Property

    ''' <summary>
    ''' Id is set to parid before the DAL call so the lookup uses it. The function returns True
    ''' whenever the DAL query succeeds, even when no row matches. parOutExiste is only ever set to
    ''' True here, so the caller must initialise it. When no row matches, the other properties keep
    ''' their previous values.
    ''' </summary>
    Public Function Obtem(ByVal parid As Integer, ByRef parOutExiste As Boolean) As Boolean
        Id = parid

        Dim resultado As SULibrary.clsContainer

        If (glfObjProcessoAdmJudDAL.Obtem(Me, resultado)) Then
            If (Not resultado.EOF) Then
                ' Every property is overwritten from the first returned row.
                Id = resultado.FieldByName("id").AsInteger
                tpInscricao = resultado.FieldByName("tpInscricao").AsInteger
                nrInscricao = resultado.FieldByName("nrInscricao").AsCurrency
                tpProcesso = resultado.FieldByName("tpProcesso").AsInteger
                nrProcesso = resultado.FieldByName("nrProcesso").AsString
                indSusp = resultado.FieldByName("indSusp").AsInteger
                dtDecisao = resultado.FieldByName("dtDecisao").AsDate
                indDeposito = resultado.FieldByName("indDeposito").AsInteger
                ufVara = resultado.FieldByName("ufVara").AsString
                codMunicipio = resultado.FieldByName("codMunicipio").AsInteger
                idVara = resultado.FieldByName("idVara").AsString
                indAutoria = resultado.FieldByName("indAutoria").AsInteger
                parOutExiste = True
            End If

            Obtem = True
            Exit Function
        End If
    End Function

    Public Function Grava() As Boolean
        ' An Id of 0 marks a record not yet stored, so it is inserted; any other Id is updated. A
        ' failure in either DAL call leaves the result False.
        If (Id = 0) Then
            If (Not glfObjProcessoAdmJudDAL.Inclui(Me)) Then
                Exit Function
            End If
        Else
            If (Not glfObjProcessoAdmJudDAL.Altera(Me)) Then
                Exit Function
            End If
        End If
        Grava = True
    End Function

    Public Function Exclui() As Boolean
        ' Returns True only when the DAL reports a successful deletion and False otherwise.
        If (glfObjProcessoAdmJudDAL.Exclui(Me)) Then
            Exclui = True
        End If
    End Function

End Class
