' Exposes the GP service to the SULibrary infrastructure through IServico under a COM ProgId.
' Inicializa must run first: it prepares the routines, opens the ODBC database into glbDatabaseGP,
' confirms RolEmpresas can be queried, keeps a DAO workspace for transactions and resets
' glbBancoEmpresa. CriaComando hands out command objects, and Finaliza closes the GP database and
' the company databases held in glbBancoEmpresa.
Imports SULibrary

<System.Runtime.InteropServices.ProgId("CetilGP.GPServico")> _
<VBLibrary.VB6ObjectAttribute("CetilGP.GPServico")> _
Public Class GPServico
    Implements SULibrary.CetilInfra.IServico

    Private Function zzzVerificaVersao() As Boolean
        Dim parSQL As String

    End Function

    ''' <summary>
    ''' Returns True only when the RolEmpresas query opens; a failed open or any error jumps to L0
    ''' with parValida still False.
    ''' </summary>
    Private Function zzzVerificaEstruturaDB() As Boolean

        Dim parSQL As String
        Dim parValida As Boolean
        Dim parRoleNames As VBLibrary.DAORecordset

        parValida = False
        parSQL = "SELECT nmFisicoDB FROM RolEmpresas (NOLOCK)"

        On Error GoTo L0

        If Not supCreateRecordset(parSQL, 128, Nothing, glbDatabaseGP, TipoRecordset.TipoSnapShot, glbPlataforma, parRoleNames) Then
            GoTo L0
        End If

        parValida = True

        parRoleNames.Close()

L0:

        zzzVerificaEstruturaDB = parValida

    End Function

    Private Function IServico_CriaComando(parComando As String) As SULibrary.CetilInfra.IComando Implements SULibrary.CetilInfra.IServico.CriaComando

        ' Any name other than GPComandos falls through, so the function returns Nothing.
        Select Case parComando

            Case "GPComandos"

                IServico_CriaComando = New GPComandos

        End Select

    End Function

    Private Sub IServico_Finaliza() Implements SULibrary.CetilInfra.IServico.Finaliza

        Dim parIndex As Short

        Log("IServico_Finaliza - Inicio")

        On Error GoTo L0

        If glbDatabaseGP IsNot Nothing Then

            glbDatabaseGP.Close()

            glbDatabaseGP = Nothing

        End If

        ' Starts at 1, so slot 0 from the ReDim in Inicializa is never closed; after Inicializa
        ' alone UBound is 0 and the loop is skipped.
        For parIndex = 1 To UBound(glbBancoEmpresa)
            glbBancoEmpresa(parIndex).Banco.Close()
        Next

        Erase glbBancoEmpresa

        Log("IServico_Finaliza - Fim")

L0:

    End Sub

    Private Sub IServico_Inicializa(parCaminho As String, ByRef parTransacao As Object) Implements SULibrary.CetilInfra.IServico.Inicializa

        Dim parPath As String

        Log("IServico_Inicializa - Inicio")

        If Not glbRotinas.Inicializa("GPcetil", 5220100) Then
            Err.Raise(-2147221504, , "Nao foi possivel inicializar as rotinas.")
        End If

        If Not supAbreBancoDadosODBC(parCaminho, "ODBC", glbDatabaseGP) Then
            Err.Raise(-2147221504, , "Não foi possível conectar ao banco de dados.")
        End If
        glbDataBaseODBC = glbDatabaseGP

        ' Each failed step raises and stops initialization, leaving the later globals unset.
        If Not zzzVerificaEstruturaDB Then
            Err.Raise(-2147221504, , "A versão do sitema TORRAVO GP está desatualizada.")
        End If
        If parTransacao IsNot Nothing Then
            If TypeOf parTransacao Is VBLibrary.DAOWorkspace Then
                glbWorkSpaceTransacao = parTransacao
            End If
        End If

        ReDim glbBancoEmpresa(0)

        Log("IServico_Inicializa - Fim")

    End Sub

End Class
