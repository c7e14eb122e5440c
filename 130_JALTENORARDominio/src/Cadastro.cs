/*
 * Holds a property's registration record (inscription numbers, use and type codes, areas, value
 * and address) and validates it on construction. Both public constructors share the same private
 * validators, each of which returns its value or throws NegocioException. The longer constructor
 * also takes FracaoIdeal, BairroImovel and ComplementoEnderecoImovel. The shorter one leaves those
 * three at their defaults (0, null, null). The areas, TipoImovel, ValorVenalImovel and
 * BairroImovel are stored as given, zero or negative included. Both constructors set SituacaoEnvio
 * to NaoEnviado, which AlterarSituacaoEnvio later replaces.
 */
using System;

namespace JALTENOR.AR.Dominio
{
    public class Cadastro : EntidadeBase
    {
        public virtual short CodTipoCadastro { get; set; }
        public virtual string NrInscricaoImobiliaria { get; set; }
        public virtual DateTime DtAtualizacaoCadastral { get; set; }
        public virtual short TipoUtilizacaoImovel { get; set; }
        public virtual decimal AreaTerritorialTotalImovel { get; set; }
        public virtual decimal FracaoIdeal { get; set; }
        public virtual decimal AreaEdificadaImovel { get; set; }
        public virtual short TipoImovel { get; set; }
        public virtual decimal ValorVenalImovel { get; set; }
        public virtual string DescricaoLogradouroImovel { get; set; }
        public virtual string NrImovel { get; set; }
        public virtual string BairroImovel { get; set; }
        public virtual string ComplementoEnderecoImovel { get; set; }
        public virtual int CEPImovel { get; set; }
        public virtual string NovoNrInscricaoCadastral { get; set; }        
        /// <summary>
        /// Send status; starts as NaoEnviado in both public constructors.
        /// </summary>
        public virtual SituacaoEnvio SituacaoEnvio { get; set; }

        /// <summary>
        /// Builds an instance with no validation; only subclasses or reflection-based code can
        /// reach it.
        /// </summary>
        protected Cadastro() { }

        /// <summary>
        /// Validates in a fixed order: type code, inscription, update date, use type, street,
        /// number, postcode, new inscription, then the complement. The first failure aborts
        /// construction with its own message. Because the complement is checked here, this overload
        /// rejects a null or empty complement, while the shorter overload does not take one at all.
        /// </summary>
        public Cadastro(short codTipoCadastro,
                                  string nrInscricaoImobiliaria,
                                  DateTime dtAtualizacaoCadastral,
                                  short tipoUtilizacaoCadastral,
                                   decimal areaTerritorialTotalImovel,
                                   decimal fracaoIdeal,
                                  decimal areaEdificadaImovel,
                                  short tipoImovel,
                                  decimal valorVenalImovel,
                                  string descricaoLogradouroImovel,
                                  string nrImovel,
                                  string bairroImovel,
                                  string complementoEnderecoImovel,
                                  int cepImovel,
                                  string novoNrInscricaoCadastral
                                  )
        {
            this.CodTipoCadastro = ValidaCodTipoCadastro(codTipoCadastro);
            this.NrInscricaoImobiliaria = ValidarNumeroInscricao(nrInscricaoImobiliaria);
            this.DtAtualizacaoCadastral = ValidarDtAtualizacaoCadastral(dtAtualizacaoCadastral);
            this.TipoUtilizacaoImovel = ValidarTipoUtilizacaoCadastral(tipoUtilizacaoCadastral);
            this.DescricaoLogradouroImovel = ValidarDescricaoLogradouroImovel(descricaoLogradouroImovel);
            this.NrImovel = ValidarNrImovel(nrImovel);        
            this.CEPImovel = ValidarCEPImovel(cepImovel);
            this.NovoNrInscricaoCadastral = ValidarNovoNrInscricaoCadastral(novoNrInscricaoCadastral);
            this.ComplementoEnderecoImovel = ValidarComplementoEnderecoImovel(complementoEnderecoImovel);
            // Stored without any check, so null or empty is kept as passed.
            this.BairroImovel = bairroImovel;
            // The area, fraction, type and value fields from here on are assigned unchecked; zero
            // or negative numbers are kept as passed.
            this.AreaTerritorialTotalImovel = areaTerritorialTotalImovel;
            this.FracaoIdeal = fracaoIdeal;
            this.AreaEdificadaImovel = areaEdificadaImovel;
            this.TipoImovel = tipoImovel;
            ValorVenalImovel = valorVenalImovel;
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;           
        }

        /// <summary>
        /// Runs the same validators as the longer overload except the complement one. FracaoIdeal
        /// stays 0, and BairroImovel and ComplementoEnderecoImovel stay null.
        /// </summary>
        public Cadastro(short codTipoCadastro, 
                                  string nrInscricaoImobiliaria,
                                  DateTime dtAtualizacaoCadastral,
                                  short tipoUtilizacaoCadastral,
                                  decimal areaTerritorialTotalImovel,                                  
                                  decimal areaEdificadaImovel,
                                  short tipoImovel,
                                  decimal valorVenalImovel,
                                  string descricaoLogradouroImovel,
                                  string nrImovel,                                  
                                  int cepImovel,
                                  string novoNrInscricaoCadastral
                                  )
        {
            this.CodTipoCadastro = ValidaCodTipoCadastro(codTipoCadastro);
            this.NrInscricaoImobiliaria = ValidarNumeroInscricao(nrInscricaoImobiliaria);
            this.DtAtualizacaoCadastral = ValidarDtAtualizacaoCadastral(dtAtualizacaoCadastral);
            this.TipoUtilizacaoImovel = ValidarTipoUtilizacaoCadastral(tipoUtilizacaoCadastral);
            this.DescricaoLogradouroImovel = ValidarDescricaoLogradouroImovel(descricaoLogradouroImovel);
            this.NrImovel = ValidarNrImovel(nrImovel);
            this.CEPImovel = ValidarCEPImovel(cepImovel);
            this.NovoNrInscricaoCadastral = ValidarNovoNrInscricaoCadastral(novoNrInscricaoCadastral);
            this.AreaTerritorialTotalImovel = areaTerritorialTotalImovel;           
            this.AreaEdificadaImovel = areaEdificadaImovel;
            this.TipoImovel = tipoImovel;
            ValorVenalImovel = valorVenalImovel;            
            this.SituacaoEnvio = SituacaoEnvio.NaoEnviado;      
        }

        
        /// <summary>
        /// Replaces the send status with any value, without a check on the current one.
        /// </summary>
        public virtual void AlterarSituacaoEnvio(SituacaoEnvio situacao)
        {
            this.SituacaoEnvio = situacao;
        }

        /// <summary>
        /// Called only from the longer constructor; null or empty throws, while a string of spaces
        /// passes.
        /// </summary>
        string ValidarComplementoEnderecoImovel(string complementoEnderecoImovel)
        {
            if (string.IsNullOrEmpty(complementoEnderecoImovel))
            {
                throw new NegocioException("Complemento Endereço Imóvel deve ser informado.");
            }           
            return complementoEnderecoImovel;
        }


        /// <summary>
        /// Required and at most 40 characters: a 40-character value passes, and a 41-character one
        /// throws the length message.
        /// </summary>
        private string ValidarNovoNrInscricaoCadastral(string novoNrInscricaoCadastral)
        {
            if (string.IsNullOrEmpty(novoNrInscricaoCadastral))
            {
                throw new NegocioException("Novo Número de Inscrição Imobiliária deve ser informado.");
            }
            if (novoNrInscricaoCadastral.Length > 40)
            {
                throw new NegocioException("Novo Número de Inscrição Imobiliária deve possuir no máximo 40 dígitos.");
            }
            return novoNrInscricaoCadastral;
        }

        /// <summary>
        /// Zero is rejected first with the "must be informed" message. After that, the int's
        /// decimal text must have exactly 8 characters, so 12345678 passes while 1234567 (7
        /// characters) throws.
        /// </summary>
        private int ValidarCEPImovel(int cepImovel)
        {
            if(cepImovel == 0)
            {
                throw new NegocioException("CEP do Imóvel deve ser informado.");
            }
            if (cepImovel.ToString().Length != 8)
            {
                throw new NegocioException("CEP do Imóvel deve possuir 8 dígitos.");
            }
            return cepImovel;
        }

        /// <summary>
        /// Length is counted in characters, so a value such as "12A" is allowed as long as it stays
        /// within 16 characters.
        /// </summary>
        private string ValidarNrImovel(string nrImovel)
        {
            if (string.IsNullOrEmpty(nrImovel))
            {
                throw new NegocioException("Número do Imóvel deve ser informado.");
            }
            if (nrImovel.Length > 16)
            {
                throw new NegocioException("Número do Imóvel deve possuir no máximo 16 dígitos.");
            }
            return nrImovel;
        }

        /// <summary>
        /// Required and at most 512 characters; whitespace-only text passes.
        /// </summary>
        private string ValidarDescricaoLogradouroImovel(string descricaoLogradouroImovel)
        {
            if (string.IsNullOrEmpty(descricaoLogradouroImovel))
            {
                throw new NegocioException("Descrição do Logradouro do Imóvel deve ser informado.");
            }
            if (descricaoLogradouroImovel.Length > 512)
            {
                throw new NegocioException("Descrição do Logradouro do Imóvel deve possuir no máximo 512 dígitos.");
            }
            return descricaoLogradouroImovel;
        }

        /// <summary>
        /// Zero throws, then the decimal text may have at most two characters: 12 and -9 pass,
        /// while 100 and -10 throw.
        /// </summary>
        private short ValidarTipoUtilizacaoCadastral(short tipoUtilizacaoCadastral)
        {
            if (tipoUtilizacaoCadastral == 0)
            {
                throw new NegocioException("Tipo de Utilização do Imóvel deve ser informado.");
            }
            if (tipoUtilizacaoCadastral.ToString().Length > 2)
            {
                throw new NegocioException("Tipo de Utilização do Imóvel deve possuir 2 dígitos.");
            }
            return tipoUtilizacaoCadastral;
        }

        /// <summary>
        /// DateTime.MinValue, the default of DateTime, counts as not informed; any other date
        /// passes.
        /// </summary>
        private DateTime ValidarDtAtualizacaoCadastral(DateTime dtAtualizacaoCadastral)
        {
            if (dtAtualizacaoCadastral == DateTime.MinValue)
            {
                throw new NegocioException("Data de atualização cadastral deve ser informado.");
            }
            return dtAtualizacaoCadastral;
        }

        /// <summary>
        /// Same rule as the new inscription number: non-empty and at most 40 characters.
        /// </summary>
        private string ValidarNumeroInscricao(string nrInscricaoImobiliaria)
        {
            if (string.IsNullOrEmpty(nrInscricaoImobiliaria))
            {
                throw new NegocioException("Número de Inscrição Imobiliária deve ser informado.");
            }
            if (nrInscricaoImobiliaria.Length > 40)
            {
                throw new NegocioException("Número de Inscrição Imobiliária deve possuir no máximo 40 dígitos.");
            }
            return nrInscricaoImobiliaria;
        }

        private short ValidaCodTipoCadastro(short codTipoCadastro)
        {
            return codTipoCadastro;
        }

     
    }
}
