namespace JALTENOR.AR.DAL
{
	using Dapper;
	using JALTENOR.AR.DAL.DTOs;
	using JALTENOR.AR.Dominio;
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Linq;

	/// <summary>
	/// Data access object para CampoBoletim.
	/// </summary>
	public class CampoBoletimDAO
	{
		/// <summary>
		/// Obter todos os registros da tabela CampoBoletim.
		/// </summary>
		/// <param name="tipoCadastro">
		///	Tipo de cadastro: 0 - Imobiliário 1-Rural.
		/// </param>
		/// <param name="tipo"> Tipo do campo boletim</param>
		/// <returns>
		/// Retorna <see cref="IEnumerable<CampoBoletim>"/>.
		/// </returns>
		public IEnumerable<CampoBoletim> ObterCampoBoletim(int tipoCadastro, string tipo = "N")
		{
			// Each row maps a registration-form field number to the table and column that hold it;
			// Dapper fills CampoBoletim by the column aliases, so renaming an alias leaves that
			// property empty.
			string sql = @"SELECT nrCampoBoletim as Codigo, dsLabelTela as Descricao, nmTabela as Tabela, dsIdentificacaoCampo as Campo 
                        FROM CampoBoletim WHERE cdTipoCadastro = @tipoCadastro AND tpCampo = @tipo";
			DynamicParameters parametros = new DynamicParameters();
			parametros.Add("@tipoCadastro", tipoCadastro);
			parametros.Add("@tipo", tipo);
			// The query runs on the shared connection from Database.Instancia(). The default tipo
			// "N" limits the rows to fields whose tpCampo is "N".
			return Database.Instancia().Conexao.Query<CampoBoletim>(sql, parametros);
		}

		/// <summary>
		/// Obter Campo boletim pelo código
		/// </summary>
		/// <param name="pTipoCadastro">Tipo de cadastro</param>
		/// <param name="pCodigo">id do campo</param>
		/// <returns>Retorna um campo boletim</returns>
		public CampoBoletim ObterCampoBoletim(short pTipoCadastro, int pCodigo)
		{
			DynamicParameters parametros = new DynamicParameters();
			parametros.Add("@tipoCadastro", pTipoCadastro);
			parametros.Add("@id", pCodigo);

			// Returns null when no field has that number for the given registration type, so
			// callers must allow for a missing field.
			return Database.Instancia().Conexao.QueryFirstOrDefault<CampoBoletim>(
				@"SELECT nrCampoBoletim as Codigo, dsLabelTela as Descricao, nmTabela as Tabela, dsIdentificacaoCampo as Campo   FROM CampoBoletim WHERE cdTipoCadastro = @tipoCadastro AND nrCampoBoletim=@id", parametros);
		}

		/// <summary>
		/// Método responsável por obter a descrição do campo boletim
		/// </summary>
		/// <param name="pTipoCadastro">Tipo de cadastro</param>
		/// <param name="pCodigo">Código do campo boletim</param>
		/// <returns>Retorna a descrição do campo </returns>
		public CampoBoletim ObterDescricaoCampoBoletim(short pTipoCadastro, int pCodigo)
		{
			DynamicParameters parametros = new DynamicParameters();
			parametros.Add("@tipoCadastro", pTipoCadastro);
			parametros.Add("@id", pCodigo);
		
			// Only Descricao is selected; the other properties of the returned object stay at
			// their defaults.
			return Database.Instancia().Conexao.QueryFirstOrDefault<CampoBoletim>(
				@"SELECT dsLabelTela as Descricao FROM CampoBoletim WHERE cdTipoCadastro = @tipoCadastro AND nrCampoBoletim=@id", parametros);
			
		}

		/// <summary>
		/// Método responsável por obter o tipo de dado da coluna referente ao campo boletim
		/// </summary>
		/// <param name="pTipoCadastro">Tipo de cadastro</param>
		/// <param name="pCodigo">Código do campo boletim</param>
		/// <returns>Retorna o tipo de dado </returns>
		public string RetornaTipoDeDado(short pTipoCadastro, int pCodigo)
		{
			DynamicParameters parametros = new DynamicParameters();
			parametros.Add("@tipoCadastro", pTipoCadastro);
			parametros.Add("@id", pCodigo);

			// QuerySingle throws unless exactly one row matches, so an unknown field number fails
			// here instead of returning null.
			return Database.Instancia().Conexao.QuerySingle<string>(
				@"SELECT tpCampo FROM CampoBoletim WHERE cdTipoCadastro = @tipoCadastro AND nrCampoBoletim=@id", parametros);
		}

		/// <summary>
		/// Obtem o campo boletim de acordo com os parâmetros definidos no IA-SC.
		/// </summary>
		/// <param name="parametroSistema">Parâmetros do sistema que estão gravadas na base do IA-SC</param>
		/// <param name="campoBoletim">Campo do Boletim</param>
		/// <param name="ehCampoAmarrado">Este campo determina de o campo está ou não amarrado ao dado do exercicio</param>
		/// <param name="ptipoCadastro">Tipo de cadastro</param>
		/// <returns>Retorna o campo boletim</returns>
		public string ObterCampoBoletimDeAcordoComParametros(IEnumerable<ParametroSistema> parametroSistema, string campoBoletim, bool ehCampoAmarrado, short ptipoCadastro)
		{
			long valorResultado = 0;
			// The system parameter gives the field number. The number is then turned into the
			// "TABLE.COLUMN" text that callers paste into SQL.
			valorResultado = this.RetornaCampoBoletim(parametroSistema, campoBoletim, ptipoCadastro);
			// Caso seja um campo amarrado ou nao ele ira retornar o campo certo.
			return this.ObterTabelaCampoBoletim(valorResultado, ehCampoAmarrado, ptipoCadastro);
		}

		/// <summary>
		/// Retorna o codigo do campo boletim.
		/// </summary>
		/// <param name="parametroSistema">Parâmetros do sistema que estão gravadas na base do IA-SC</param>
		/// <param name="campoBoletim">Campo do boletim</param>
		/// <param name="ptipoCadastro">tipo de cadastro</param>
		/// <returns> retorna o codigo de um campo boletim</returns>
		public long RetornaCampoBoletim(IEnumerable<ParametroSistema> parametroSistema, string campoBoletim, short ptipoCadastro)
		{
			if (parametroSistema == null)
			{
				throw new Exception("Não foi possível obter os parâmetros do sistema.");
			}

			long valorRetorno = 0;

			// Registration type 1 reads parameter group 0 and every other type reads group 3. A
			// missing key or a non-numeric value makes TryParse fail and raises the exception
			// below. The key is matched ignoring case.
			if (!long.TryParse(parametroSistema.Where(x => x.Grupo == (ptipoCadastro == 1 ? 0 : 3) && x.Chave.Equals(campoBoletim.ToString(), StringComparison.InvariantCultureIgnoreCase)).Select(x => x.Valor).Take(1).FirstOrDefault(), out valorRetorno))
			{
				throw new Exception("Não foi possível converter o valor do campo boletim parametrizado.");
			}

			return valorRetorno;
		}

		/// <summary>
		/// Obter a tabela do campo boletim.
		/// </summary>
		/// <returns>Retorna o campo referente ao campo desejado</returns>
		/// <param name="pCodigo">Código do campo boletim</param>
		/// <param name="ehCampoAmarrado">Este campo determina de o campo está ou não amarrado ao dado do exercicio.</param>
		/// <param name="ptipoCadastro">tipo de cadastro</param>
		public string ObterTabelaCampoBoletim(long pCodigo, bool ehCampoAmarrado, short ptipoCadastro)
		{
			// Both values are joined into one "TABLE.COLUMN" string, so the result can be dropped
			// straight into a select list or a WHERE clause.
			string sql = @"SELECT nmTabela +'.'+ dsIdentificacaoCampo as TabelaCampo  from CAMPOBOLETIM C ";

			// Both values are numeric, so string formatting produces a plain SQL literal here.
			sql += string.Format(@" WHERE C.cdTipoCadastro = {0}", ptipoCadastro);

			if (ehCampoAmarrado)
			{
				// A tied field ignores pCodigo and picks the first field flagged
				// cdTipoCadastroAmarrado=1 for this registration type.
				sql += @" AND C.cdTipoCadastroAmarrado=1";
			}
			else
			{
				sql += string.Format(@" AND C.nrCampoBoletim = {0}", pCodigo);
			}

			var resultado = Database.Instancia().Conexao.QueryFirstOrDefault<string>(sql);

			if (!string.IsNullOrEmpty(resultado))
			{
				// The result is upper-cased because callers search it for "VARIAVEL" plus the type
				// number and split it on the first '.'. An empty result tells the caller that no
				// field was found.
				return resultado.ToUpper();
			}
			else
			{
				return string.Empty;
			}
		}

	}
}
