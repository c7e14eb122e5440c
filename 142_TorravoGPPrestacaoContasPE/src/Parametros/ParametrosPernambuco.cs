/*
 * Holds generation settings; most are plain settable properties, but EmpresasAgrupadas,
 * VersaoLayout and CodigoUJ load lazily from ParametrosPernambucoRepositorio on first read. Each
 * lazy getter builds its own repository, passing this instance, and reads the first record
 * BuscarDados returns, so reading all three can query three times. ConcatenaEmpresa is derived
 * from EmpresasAgrupadas and so also triggers that load.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PE.Parametros
{
    class ParametrosPernambuco : IParametrosPernambuco
    {
        private List<Dominio.EmpresasAgrupadasDominio> _EmpresasAgrupadas;
        private string _VersaoLayout;
        private string _CodigoUJ;

        public String ConnectionString { get; set; }
        public String UF { get; set; }
        public String DiretorioDestino { get; set; }
        public DateTime DataReferencia { get; set; }
        public List<string> ArquivosGerar { get; set; }

        public List<Dominio.EmpresasAgrupadasDominio> EmpresasAgrupadas
        {
            get
            {
                // The load runs only while the field is null; a loaded empty list is cached rather
                // than reloaded, and the private setter lets the class preset the value.
                if (this._EmpresasAgrupadas == null)
                {
                    Repositorio.IRepositorio<Dominio.ParametrosPernambucoDominio> parametrosPernambucoRepositorio = new Repositorio.ParametrosPernambucoRepositorio(this);
                    List<Dominio.ParametrosPernambucoDominio> parametrosPernambucoDominio = parametrosPernambucoRepositorio.BuscarDados();
                    this._EmpresasAgrupadas = parametrosPernambucoDominio.FirstOrDefault().EmpresasAgrupadas;
                }

                return this._EmpresasAgrupadas;
            }
            private set
            {
                this._EmpresasAgrupadas = value;
            }
        }

        public String CodigoEmpresa { get; set; }

        public string VersaoLayout
        {
            get
            {
                // Unlike EmpresasAgrupadas, this reloads whenever the cached value is null, empty
                // or whitespace, so assigning whitespace through the setter forces a fresh read on
                // the next get.
                if(String.IsNullOrWhiteSpace(_VersaoLayout))
                {
                    Repositorio.IRepositorio<Dominio.ParametrosPernambucoDominio> parametrosPernambucoRepositorio = new Repositorio.ParametrosPernambucoRepositorio(this);
                    List<Dominio.ParametrosPernambucoDominio> parametrosPernambucoDominio = parametrosPernambucoRepositorio.BuscarDados();

                    _VersaoLayout = parametrosPernambucoDominio.FirstOrDefault().VersaoLayout;
                }

                return _VersaoLayout;
            }
            set
            {
                _VersaoLayout = value;
            }
        }

        public string CodigoUJ
        {
            get
            {
                if (String.IsNullOrWhiteSpace(_CodigoUJ))
                {
                    Repositorio.IRepositorio<Dominio.ParametrosPernambucoDominio> parametrosPernambucoRepositorio = new Repositorio.ParametrosPernambucoRepositorio(this);
                    List<Dominio.ParametrosPernambucoDominio> parametrosPernambucoDominio = parametrosPernambucoRepositorio.BuscarDados();

                    _CodigoUJ = parametrosPernambucoDominio.FirstOrDefault().CodigoUJ;
                }

                // Padding is applied on every read, not when the value is stored: "123" is
                // returned as "000123", and values of six or more characters come back unchanged.
                return _CodigoUJ.PadLeft(6, '0');
            }
            set
            {
                _CodigoUJ = value;
            }
        }

        public Boolean ConcatenaEmpresa {
            get
            {
                // True only with two or more grouped companies, and reading it loads
                // EmpresasAgrupadas if that has not happened yet.
                return this.EmpresasAgrupadas.Count > 1 ? true : false;
            }
        }
        public Enums.TipoGeracaoPE TipoGeracao { get; set; }

        public ParametrosPernambuco()
        {

        }
    }
}
