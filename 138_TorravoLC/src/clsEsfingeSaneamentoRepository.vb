' Removes FENRETEC_REGISTRO_ESFINGE_OCORRE occurrence rows that other occurrences of the same
' record have made redundant. Each public method runs one DELETE limited to operation type code 1.
' Each DELETE also touches only records linked to a bidding process and a subject, because those
' inner joins drop unmatched records. The methods share no state.
Imports System.Text
Imports [AS].Comum

Public Class clsEsfingeSaneamentoRepository


   ''' <summary>
   ''' Deletes a situation-code-4 occurrence when the same record already has an occurrence with the
   ''' same operation code, the same CODIGO_REGISTRO_INFO and situation code 3. The &lt;&gt; '' test
   ''' also excludes NULL codes, because a comparison with NULL is never true.
   ''' </summary>
   Public Shared Sub DeletaEnvioComErroQueJaForamEnviados()

      Dim sql As New StringBuilder

      sql.AppendLine("DELETE O")
      sql.AppendLine("FROM FENRETEC_REGISTRO_ESFINGE R")
      sql.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = R.ID_PROCESSOLICITATORIO")
      sql.AppendLine("INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE O ON O.ID_FENRETEC_REGISTRO_ESFINGE = R.ID")
      sql.AppendLine("INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = O.ID_FENRETEC_SITUACAO_TRANSMISSAO")
      sql.AppendLine("INNER JOIN FENRETEC_TIPO_OPERACAO T ON T.ID = O.ID_FENRETEC_TIPO_OPERACAO")
      sql.AppendLine("INNER JOIN FENRETEC_ASSUNTO A ON A.ID = R.ID_FENRETEC_ASSUNTO")
      sql.AppendLine("WHERE T.CODIGO = 1")
      sql.AppendLine("   AND O.CODIGO_REGISTRO_INFO <> ''")
      sql.AppendLine("  AND ST.CODIGO = 4")
      sql.AppendLine("   AND EXISTS (SELECT O2.ID ")
      sql.AppendLine("			FROM FENRETEC_REGISTRO_ESFINGE_OCORRE O2")
      sql.AppendLine("			INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST2 ON ST2.ID = O2.ID_FENRETEC_SITUACAO_TRANSMISSAO")
      sql.AppendLine("			INNER JOIN FENRETEC_TIPO_OPERACAO T2 ON T2.ID = O2.ID_FENRETEC_TIPO_OPERACAO")
      sql.AppendLine("			WHERE O2.ID_FENRETEC_REGISTRO_ESFINGE = O.ID_FENRETEC_REGISTRO_ESFINGE")
      sql.AppendLine("			AND O2.CODIGO_REGISTRO_INFO = O.CODIGO_REGISTRO_INFO")
      sql.AppendLine("		AND T2.CODIGO = T.CODIGO")
      sql.AppendLine("		AND ST2.CODIGO = 3)")

      clsSQL.Executa(sql.ToString)
   End Sub

   ''' <summary>
   ''' Deletes a situation-code-3 occurrence whose CODIGO_REGISTRO_INFO is NULL when an earlier
   ''' occurrence of the same record, operation and situation key carries a non-empty code. IS NULL
   ''' does not match an empty-string code, so those rows stay.
   ''' </summary>
   Public Shared Sub DeletaEnvioOkSemCodigoJaEnviadoComCodigo()

      Dim sql As New StringBuilder

      sql.AppendLine("DELETE O")
      sql.AppendLine("FROM FENRETEC_REGISTRO_ESFINGE R")
      sql.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = R.ID_PROCESSOLICITATORIO")
      sql.AppendLine("INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE O ON O.ID_FENRETEC_REGISTRO_ESFINGE = R.ID")
      sql.AppendLine("INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = O.ID_FENRETEC_SITUACAO_TRANSMISSAO")
      sql.AppendLine("INNER JOIN FENRETEC_TIPO_OPERACAO T ON T.ID = O.ID_FENRETEC_TIPO_OPERACAO")
      sql.AppendLine("INNER JOIN FENRETEC_ASSUNTO A ON A.ID = R.ID_FENRETEC_ASSUNTO")
      sql.AppendLine("WHERE T.CODIGO = 1")
      sql.AppendLine("AND O.CODIGO_REGISTRO_INFO is null")
      sql.AppendLine("AND ST.CODIGO = 3")
      sql.AppendLine("AND EXISTS (SELECT * FROM FENRETEC_REGISTRO_ESFINGE_OCORRE O2")
      sql.AppendLine("		     WHERE ID_FENRETEC_REGISTRO_ESFINGE = R.ID")
      sql.AppendLine("			 AND O2.ID_FENRETEC_TIPO_OPERACAO = O.ID_FENRETEC_TIPO_OPERACAO")
      sql.AppendLine("			 AND O2.ID_FENRETEC_SITUACAO_TRANSMISSAO = O.ID_FENRETEC_SITUACAO_TRANSMISSAO")
      ' Earlier means both a smaller transmission time and a smaller ID. For example, O2 with ID
      ' 10 at 09:00 and O with ID 12 at 10:00 removes O, but equal times keep both rows.
      sql.AppendLine("			 AND O2.DATA_HORA_TRANSMISSAO < O.DATA_HORA_TRANSMISSAO")
      sql.AppendLine("			 AND O2.ID < O.ID")
      sql.AppendLine("			 AND COALESCE(O2.CODIGO_REGISTRO_INFO,'') <> '')")

         clsSQL.Executa(sql.ToString())

   End Sub

   ''' <summary>
   ''' Follows the same pattern for situation code 4, and COALESCE treats NULL and empty codes alike
   ''' as missing. The earlier occurrence must have situation key 3, compared on
   ''' ID_FENRETEC_SITUACAO_TRANSMISSAO itself rather than on a situation code.
   ''' </summary>
   Public Shared Sub DeletaEnvioErroSemCodigoJaEnviadoComCodigo()

      Dim sql As New StringBuilder

      sql.AppendLine("DELETE O")
      sql.AppendLine("FROM FENRETEC_REGISTRO_ESFINGE R")
      sql.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = R.ID_PROCESSOLICITATORIO")
      sql.AppendLine("INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE O ON O.ID_FENRETEC_REGISTRO_ESFINGE = R.ID")
      sql.AppendLine("INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = O.ID_FENRETEC_SITUACAO_TRANSMISSAO")
      sql.AppendLine("INNER JOIN FENRETEC_TIPO_OPERACAO T ON T.ID = O.ID_FENRETEC_TIPO_OPERACAO")
      sql.AppendLine("INNER JOIN FENRETEC_ASSUNTO A ON A.ID = R.ID_FENRETEC_ASSUNTO")
      sql.AppendLine("WHERE T.CODIGO = 1")
      sql.AppendLine("AND COALESCE(O.CODIGO_REGISTRO_INFO,'') = ''")
      sql.AppendLine("AND ST.CODIGO = 4")
      sql.AppendLine("AND EXISTS (SELECT * FROM FENRETEC_REGISTRO_ESFINGE_OCORRE O2			 ")
      sql.AppendLine("		     WHERE ID_FENRETEC_REGISTRO_ESFINGE = R.ID")
      sql.AppendLine("			 AND O2.ID_FENRETEC_TIPO_OPERACAO = O.ID_FENRETEC_TIPO_OPERACAO")
      sql.AppendLine("		 AND O2.ID_FENRETEC_SITUACAO_TRANSMISSAO = 3")
      sql.AppendLine("			 AND O2.DATA_HORA_TRANSMISSAO < O.DATA_HORA_TRANSMISSAO")
      sql.AppendLine("			 AND O2.ID < O.ID")
      sql.AppendLine("			 AND COALESCE(O2.CODIGO_REGISTRO_INFO,'') <> '')")

      clsSQL.Executa(sql.ToString())

   End Sub


End Class
