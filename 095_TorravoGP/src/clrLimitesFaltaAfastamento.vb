' Edits the limits stored in table ImportacaoParLimitesBloqueio through two masked fields. On
' load, Leitura fills the fields from the first row, or with 0 when the table is empty, and sets
' whether Grava is enabled. Grava checks authorization and, inside a transaction, inserts a row
' when none exists or else updates the table, then logs, commits and closes the form.
Imports SULibrary
Imports VBLibrary

Public Class clrLimitesFaltaAfastamento
    Inherits SULibrary.SUControlador


    Public Sub sbbButtonBar_Grava()

        Dim rsgp As DAORecordset
        Dim sql As String

        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The existence check and the write below run inside this one transaction, which is
        ' committed only after the log entry.
        supBeginTrans()
        sql = "SELECT * " & _
              "FROM ImportacaoParLimitesBloqueio "
        If Not supConsultaSQL(sql, 0, glbDatabaseEmpresaODBC, rsgp) Then
            Exit Sub
        End If
        ' An empty table gets an INSERT; otherwise the UPDATE has no WHERE, so it sets both
        ' columns on every row.
        If rsgp.EOF = True Then
            sql = "INSERT INTO ImportacaoParLimitesBloqueio "
            sql = sql & "(nrLimiteBloqueioFalta, nrLimiteBloqueioAfast) VALUES ("
            ' Val turns the field text into a number, so "12" becomes 12 and empty text becomes 0
            ' in the SQL.
            sql = sql & Val(msknrLimiteFalta.Text) & ", "
            sql = sql & Val(msknrLimiteAfast.Text)
            sql = sql & ")"
        Else
            sql = "UPDATE ImportacaoParLimitesBloqueio SET "
            sql = sql & " nrLimiteBloqueioFalta = " & Val(msknrLimiteFalta.Text)
            sql = sql & " , nrLimiteBloqueioAfast = " & Val(msknrLimiteAfast.Text)
        End If
        ' The recordset is only needed to choose between INSERT and UPDATE, so it is closed before
        ' the write.
        rsgp.Close()

        If Not supExecutaSQL(sql, 0, glbDatabaseEmpresaODBC) Then
            Exit Sub
        End If
        supLogAtualizacao(sbbButtonBar.Menu, "INC Limites Falta Falta:" & msknrLimiteFalta.Text & "; Limite Afastamento: " & msknrLimiteAfast.Text)
        supCommitTrans()

        supFechaForm(Me.Form)

        'Depois de ter gravado fecho o Form

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Public Sub sbbButtonBar_Limpa()
        '##################################################################################
        'DESCRIÇÃO : rotina de 'click' do botão 'Limpar' do controle 'sbbButtonBar'.
        '##################################################################################
        On Error GoTo Trata_Erro

        LimpaFormNovo(Me.Form)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Public Sub Form_Load()
        On Error GoTo Trata_Erro

        'Este método é chamado na inicialização do form
        Call ajustaPropriedadesPadrao(Me.Form)

        ' Leitura runs after the default form properties are applied.
        Leitura()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Leitura()
        Dim sql As String
        Dim rsLer As DAORecordset
        Const ParteNum = 0 ' Para não parametrizar os SQLs abaixo

        sql = "SELECT * " & _
              "FROM ImportacaoParLimitesBloqueio "

        ' When the query fails, the fields and the Grava button are left unchanged.
        If supConsultaSQL(sql, ParteNum, glbDatabaseEmpresaODBC, rsLer) Then
            If Not rsLer.EOF Then
                msknrLimiteFalta.Text = CStr(rsLer("nrLimiteBloqueioFalta").Value)
                msknrLimiteAfast.Text = CStr(rsLer("nrLimiteBloqueioAfast").Value)
            Else
                msknrLimiteFalta.Text = "0"
                msknrLimiteAfast.Text = "0"
            End If

            rsLer.Close()
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
        End If
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents msknrLimiteFalta As SUControls.ISUMask
    Public WithEvents msknrLimiteAfast As SUControls.ISUMask
End Class
