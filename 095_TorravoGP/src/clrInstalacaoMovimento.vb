' Backs a form that edits one flag in the InstalacaoMovimento table: whether duplicate movements
' are checked. Form_Load opens snpInstalMovimento over the table and shows the stored flag. Grava
' uses that same recordset to choose between inserting a first row and updating the existing rows,
' inside a transaction. Form_Load must therefore run before Grava, and Form_Unload closes the
' recordset.
Option Strict Off
Option Explicit On

Imports SULibrary

Public Class clrInstalacaoMovimento
    Inherits SULibrary.SUControlador

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Opened in Form_Load and read by both sbbButtonBar_Grava and MostraDadosInstalacao.
    ''' </summary>
    Dim snpInstalMovimento As VBLibrary.DAORecordset

    Dim locRetorno As Short

    Public WithEvents chkMovimentoDuplicado As SUControls.ISUCheckBox

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Sub chkMovimentoDuplicado_Leave()
        Try
            Call SULibrary.modSULIB.supValidaCampo(chkMovimentoDuplicado)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        Call supBeginTrans()

        Dim locRetorno As Short

        ' An empty table gets its first row inserted; otherwise the UPDATE below has no WHERE
        ' clause, so it sets every row.
        If snpInstalMovimento.EOF Then
            glbSQL = "INSERT INTO InstalacaoMovimento ("
            glbSQL = glbSQL & "inCriticaMovimentoDuplicado) "
            glbSQL = glbSQL & "VALUES ("
            ' A checked box is stored as -1 (the VB True value) and anything else as 0.
            If chkMovimentoDuplicado.Value = 1 Then
                glbSQL = glbSQL & "-1"
            Else
                glbSQL = glbSQL & "0"
            End If
            glbSQL = glbSQL & ")"
            locRetorno = 0
        Else
            glbSQL = "UPDATE InstalacaoMovimento SET "
            If chkMovimentoDuplicado.Value = 1 Then
                glbSQL = glbSQL & "inCriticaMovimentoDuplicado = -1"
            Else
                glbSQL = glbSQL & "inCriticaMovimentoDuplicado = 0"
            End If
            locRetorno = -1
        End If

        ' If the statement fails, the transaction is rolled back and the form stays open.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, SULibrary.modSUSQL.glbPlataforma) Then
            Call supRollback()
            Exit Sub
        End If


        ' The log tag is INC for an insert (locRetorno 0) and ALT for an update (-1).
        Call supLogAtualizacao(sbbButtonBar.Menu, If(locRetorno = 0, "INC", "ALT") & "  INSTALACAOMOVIMENTO")

        Call supCommitTrans()

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Call supFechaForm()

        Exit Sub
TrataErro:
        ' Result 1 retries the failing statement with Resume; result 2 clears the form and
        ' restores the pointer.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                Call SULibrary.modSULIB.supLimpaForm(Me.Form)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Sub sbbButtonBar_Limpa()
        Try
            chkMovimentoDuplicado.Value = 0
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        On Error GoTo TrataErro

        Call ajustaPropriedadesPadrao(Me.Form)

        glbSQL = "SELECT * FROM InstalacaoMovimento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, snpInstalMovimento) Then Exit Sub
        If Not snpInstalMovimento.EOF Then
            Call MostraDadosInstalacao()
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err(), Nothing)
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Close errors are ignored, for instance when Form_Load never opened the recordset.
        Try
            snpInstalMovimento.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MostraDadosInstalacao()
        ' Any nonzero stored value checks the box; a zero leaves the box unchanged.
        If snpInstalMovimento("inCriticaMovimentoDuplicado").Value Then
            chkMovimentoDuplicado.Value = 1
        End If

    End Sub

End Class
