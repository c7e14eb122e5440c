' Reads the web-service endpoint, TCE unit code, user and password that DiretorioSistema holds for
' system "ACPD" and the current exercise. It joins that table to UnidadeGestora in the database
' named in parDataBaseMvto's connection string. The query runs on parDataBaseIA and returns the
' first matching row, or Nothing when no row matches.
Imports Newtonsoft

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Imports VBLibrary
Imports VBLibrary.utl

Imports JALTENOR.CP.Dominio
Imports Torravo.CP
Imports SULibrary

Public Class DiretorioSistemaDAO
    Implements IDiretorioSistemaDAO

    Private Const cntNomeSistema As String = "ACPD"

    Public Sub Dispose() Implements IDisposable.Dispose
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parParametros As ParametroAutenticacaoWebService,
                          parDataBaseIA As DAODatabase,
                          parDataBaseMvto As DAODatabase) As dominio.DiretorioSistemaDTO Implements IDiretorioSistemaDAO.Obter

        Dim dbIASCCP As DAODatabase
        Dim cdUGex As Integer
        Dim sql As AutoStringBuilder
        Dim dtb_JALTENOR_CP As String


        ' Unit 9999 is looked up as unit 0; any other code is used as given.
        cdUGex = If(parParametros.CdUnidadeGestora = 9999, 0, parParametros.CdUnidadeGestora)

        ' Takes the value of the DATABASE= segment, so "...;DATABASE=CPX;..." yields CPX. The
        ' match is case-sensitive, and a connection string without that segment makes Replace
        ' throw on Nothing.
        Dim cnnFirstPart = parDataBaseMvto.Connect.Split(";"c)
        dtb_JALTENOR_CP = cnnFirstPart.Where(Function(a) a.Contains("DATABASE=")).FirstOrDefault.Replace("DATABASE=", "")


        sql = "  SELECT DS.dsEnderecoWSAPIREST   AS DS_ENDERECO_WEB_SERVICE_API_REST "
        ' For the two PCA modules the TCE unit code comes from the directory row; for other
        ' modules it comes from the unit table.
        If parParametros.ModuloPrestacaoContas = ESfingeConstantes.ModuloPrestacaoContasTCE.PCA OrElse
           parParametros.ModuloPrestacaoContas = ESfingeConstantes.ModuloPrestacaoContasTCE.PCA_CONSORCIO Then
            sql &= "     ,DS.cdUnidadeGestoraTCE     AS CODIGO_UNIDADE_GESTORA_TCE "
        Else
            sql &= "     ,UG.cdUnidadeGestoraTCE  AS CODIGO_UNIDADE_GESTORA_TCE "
        End If
        sql &= "         ,DS.dsUsuario            AS DS_USUARIO "
        sql &= "         ,DS.dsSenha              AS DS_SENHA "
        sql &= "    FROM DiretorioSistema DS, "
        sql &= $"        {dtb_JALTENOR_CP}..UnidadeGestora UG "
        sql &= $"  WHERE UG.cdUnidadeGestora = {cdUGex} "
        sql &= $"    AND DS.sgSistema = '{cntNomeSistema}' "
        sql &= $"    AND DS.dtMovimento = {ParametrosSistema.Exercicio} "
        ' A unit matches its own directory row, or the shared 9999 row when the unit is flagged
        ' with idPrestacaoContas = 1.
        sql &= "    AND (DS.cdUnidadeGestora = UG.cdUnidadeGestora "
        sql &= "     OR (DS.cdUnidadeGestora = 9999 AND UG.idPrestacaoContas = 1))"

        Return supEnumeraSQL(Of dominio.DiretorioSistemaDTO)(sql, 512, parDataBaseIA).FirstOrDefault

    End Function

End Class
