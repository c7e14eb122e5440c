' Maintains the shared database environment for the component, counting active users in
' glbConexoesAtivas_DLL so that only the first Inicializa opens connections and only the last
' Finaliza closes them. Inicializa starts the routines, splits the connection path on "|" and then
' takes one of two routes. A single segment goes to SugInicializaConexaoIntegracao. Several
' segments are read as a connection string followed by other fields. Any transaction object passed
' in is stored as a DAOWorkspace in glbWorkSpaceTransacao, and parameters are reloaded on every
' call.
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

<System.Runtime.InteropServices.ProgId("MelroNex.FinanceiroAmbiente")>
<VBLibrary.VB6Object("MelroNex.FinanceiroAmbiente")>
Public Class FinanceiroAmbiente
    Inherits SULibrary.JalbeniaInfra.ObjetoRemoto
    Implements SULibrary.JalbeniaInfra.IAmbiente


    Private Sub subIAmbiente_Finaliza() Implements SULibrary.JalbeniaInfra.IAmbiente.Finaliza

        If Not glbLancamentoComplementar Is Nothing Then
            glbLancamentoComplementar = Nothing
        End If

        'fechar conexoes
        glbConexoesAtivas_DLL = glbConexoesAtivas_DLL - 1


        ' Closing happens only when the counter reaches zero and a previous Inicializa set
        ' AbriuConexao, so an environment that found connections already open never closes them.
        If glbConexoesAtivas_DLL <= 0 Then
            If AbriuConexao Then
                'POR PRECAUCAO, FECHAR CONEXOES DE COMPARTILHAMENTO, SE ABRIU GARANTIDO
                SugFechaConexoesBDSQLIntegracao()
                AbriuConexao = False
            End If
        End If

    End Sub

    Private ReadOnly Property IAmbiente_BancoDados(
                                            ByVal parIndice As Short
                                                     ) As SULibrary.JalbeniaInfra.IBancoDados _
                                            Implements SULibrary.JalbeniaInfra.IAmbiente.BancoDados
        Get
            ' Indices 1 through 7 read glbBancoDados; any other index returns Nothing rather than
            ' indexing the array.
            If parIndice >= 1 AndAlso parIndice <= 7 Then
                Return glbBancoDados(parIndice)
            Else
                Return Nothing
            End If
        End Get
    End Property


    Private Shared Sub subInicializaConexaoValidacao(parArray() As String)

        Dim strInfo As String = ""
        Dim listaInfo As Object = Nothing
        Dim strUsuario As String
        Dim strSenha As String
        Dim strRede As String
        Dim strTipoBanco As String

        Dim ix As Short
        Dim ixMax As Short
        ' The last element is skipped on purpose: Inicializa appends "|", so the final piece is
        ' empty. For example, "cs|u|p|r|t|" splits into 6 elements, UBound 5, ixMax 4, and
        ' positions 0 to 4 are read.
        ixMax = VB6ArrayMethods.UBound6(parArray, 1) - 1

        ' Positions beyond 4 are ignored, and positions that are missing leave their variables
        ' unset.
        For ix = 0 To ixMax

            If ix = 0 Then
                strInfo = parArray(ix)
            End If
            If ix = 1 Then
                strUsuario = parArray(ix)
            End If
            If ix = 2 Then
                strSenha = parArray(ix)
            End If
            If ix = 3 Then
                strRede = parArray(ix)
            End If
            If ix = 4 Then
                strTipoBanco = parArray(ix)
            End If

        Next ix

        ' Modificacao para suportar outras conexões de SGCP para integração ...
        listaInfo = VB6Methods.Split6(strInfo, ";", -1, CompareMethod.Binary)

        ' Each ";" part that contains "DATABASE=" sets glbPrefixoSql with "DATABASE=" and "CPC"
        ' removed, so "DATABASE=CPCXYZ" gives "XYZ". If several parts match, the last one wins.
        For j = 0 To VB6ArrayMethods.UBound6(listaInfo, 1)
            If InStr(listaInfo(j), "DATABASE=") > 0 Then
                glbPrefixoSql = Replace(Replace(listaInfo(j), "DATABASE=", ""), "CPC", "")

            End If
        Next j


        ' A failure is passed on as an exception message rather than returned to Inicializa.
        If Not FugAbreConexoesBDSQLIntegracao(strInfo) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível criar conexão com o CPC.")
        End If
    End Sub

    Private Sub subIAmbiente_Inicializa(
                        ByVal parCaminho As String,
                        Optional ByRef parTransacao As Object = Nothing
                        ) Implements SULibrary.JalbeniaInfra.IAmbiente.Inicializa



        ' A failure raises vbObjectError before the counter is incremented, so Finaliza should not
        ' be called for that attempt.
        If Not glbRotinas.Inicializa("CPcetil", 5220100, VisualBasic6_Support.App6, VisualBasic6_Support.Forms6, VisualBasic6_Support.Screen6, Nothing, Nothing) Then
            Err.Raise(
                Number:=vbObjectError,
                Description:="Não foi possível inicializar as rotinas."
                )
        End If


        'A DLL DEVE SEMPRE SE COMPORTAR SILENCIOSAMENTE, SEM INFORMAÇÕES AO USUARIO
        glbGenericas.ModoGrafico = True

        'Indicar abertura de conexao

        glbConexoesAtivas_DLL = glbConexoesAtivas_DLL + 1



        ' Only the first active user opens connections, and only when glbDatabaseMvtoODBC is not
        ' already set.
        If glbConexoesAtivas_DLL = 1 Then


            If glbDatabaseMvtoODBC Is Nothing Then

                AbriuConexao = True

                Dim array1() As String

                'PRECISO INFORMAR UM PARAMETRO ANTES PARA O SPLIT FUNCIONAR
                array1 = VB6Methods.Split6(parCaminho & "|", "|", -1, CompareMethod.Binary)

                ' With the appended "|", a path without "|" such as "C:\x" becomes ["C:\x", ""]
                ' with UBound 1 and takes the single-path branch.
                If VB6ArrayMethods.UBound6(array1, 1) = 1 Then
                    'SE RODA NO MODO SILENCIOSO, NÃO ABRE TELA DE CONEXAO
                    SugInicializaConexaoIntegracao(array1(0), False)
                Else
                    'SE RODA NO MODO SILENCIOSO, NÃO ABRE TELA DE CONEXAO
                    subInicializaConexaoValidacao(array1)
                End If

            End If

        End If

        ' A managed DAOWorkspace is used as is; any other object is wrapped through
        ' FromNativeObject.
        If parTransacao IsNot Nothing Then

            Dim tTransacao As DAOWorkspace

            tTransacao = TryCast(parTransacao, DAOWorkspace)

            If tTransacao Is Nothing Then
                tTransacao = DAOWorkspace.FromNativeObject(parTransacao)
            End If

            glbWorkSpaceTransacao = tTransacao
        End If


        ' Runs on every Inicializa, not only on the first one that opens connections.
        sugCarregaParametros()

        supRetornaVersao()
    End Sub
End Class
