Imports GP.DAO
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms

''' <summary>
''' The public exam's FENRETEC (TCE-SC) data that the exam's triggers share (clsTriggerFENRETECConcurso
''' on the exam's screen, clsTriggerFENRETECConcClass on its ranking): whether the exam's event was
''' sent to the TCE (it then locks what was sent) and its "ready to send" mark, kept in
''' DORVOLIX_ConcursoPublico through ConcursoPublicoDORVOLIXDao. The mark is a check box beside the
''' exam's number; on the ranking (parSomenteLeitura) it is only shown.
''' </summary>
Friend Class clsTriggerFENRETECComum

    Private ReadOnly dao As ConcursoPublicoDORVOLIXDao
    Private ReadOnly chkProntoParaEnvioAoTce As CheckBox
    Private ReadOnly somenteLeitura As Boolean
    Private idConcurso As Integer

    ''' <summary>True when the exam's last event was processed by the TCE (situation 6) and not cancelled.</summary>
    Public ReadOnly Property EnviadoAoTCE As Boolean

    Public Sub New(ByVal parForm As VB6Form, ByVal parMskConcurso As SUMask, ByVal parSomenteLeitura As Boolean)
        dao = New ConcursoPublicoDORVOLIXDao(glbDatabaseEmpresaODBC)
        somenteLeitura = parSomenteLeitura
        ' clrConcurso's consistency looks the mark up by this name among the form's own controls.
        chkProntoParaEnvioAoTce = New CheckBox With {.Name = "chkProntoEnvioAoTce", .Text = "Pronto para envio ao TCE", .AutoSize = True,
                                                      .Enabled = Not parSomenteLeitura}
        If parMskConcurso IsNot Nothing AndAlso parForm IsNot Nothing Then
            Dim posicao As New Drawing.Point(parMskConcurso.Bounds.Right + 8, parMskConcurso.Bounds.Top + 2)
            Dim pai As Control = parMskConcurso.Parent
            While pai IsNot Nothing AndAlso pai IsNot parForm
                posicao.Offset(pai.Location)
                pai = pai.Parent
            End While
            chkProntoParaEnvioAoTce.Location = posicao
            parForm.Controls.Add(chkProntoParaEnvioAoTce)
            chkProntoParaEnvioAoTce.BringToFront()
        End If
    End Sub

    ''' <summary>Reads the exam's state by its ID (CONC_CONCURSO.ID).</summary>
    Public Sub Ler(ByVal parIdConcurso As Integer)
        idConcurso = parIdConcurso
        If idConcurso <= 0 Then
            Limpar()
            Exit Sub
        End If
        _EnviadoAoTCE = dao.VerificarSeFoiEnviadoAoTce(idConcurso)
        chkProntoParaEnvioAoTce.Checked = dao.ProntoParaEnvioAoTCE(idConcurso)
        chkProntoParaEnvioAoTce.Enabled = Not somenteLeitura AndAlso Not _EnviadoAoTCE
    End Sub

    ''' <summary>Reads the exam's state by its kind and number/year.</summary>
    Public Sub Ler(ByVal parTipoConcurso As Integer, ByVal parNroAno As Integer)
        Ler(CInt(dao.ObterIdConcurso(parTipoConcurso, parNroAno)))
    End Sub

    Public Sub Limpar()
        idConcurso = 0
        _EnviadoAoTCE = False
        chkProntoParaEnvioAoTce.Checked = False
        chkProntoParaEnvioAoTce.Enabled = Not somenteLeitura
    End Sub

    ''' <summary>Keeps the mark of the exam just saved (ID_CONCURSO); the exam that the saving replaced
    ''' (ID_CONCURSO_EXCLUI, when there is one) loses its own.</summary>
    Public Function GravarConcursoPublico(ByVal parParametros As clsContainer) As Boolean
        Dim idExclui As Integer = 0
        If parParametros.FieldExists("ID_CONCURSO_EXCLUI") Then idExclui = parParametros.Fields("ID_CONCURSO_EXCLUI").AsInteger
        If idExclui > 0 AndAlso Not dao.ExcluirDORVOLIXConcursoPublico(idExclui) Then Return False
        If Not parParametros.FieldExists("ID_CONCURSO") Then Return True
        Dim id As Integer = parParametros.Fields("ID_CONCURSO").AsInteger
        If id <= 0 Then Return True
        idConcurso = id
        Return dao.GravarDORVOLIXConcursoPublico(id, chkProntoParaEnvioAoTce.Checked)
    End Function

    Public Function ExcluirConcursoPublico(ByVal parIdConcurso As Object) As Boolean
        Return dao.ExcluirDORVOLIXConcursoPublico(parIdConcurso)
    End Function

End Class
