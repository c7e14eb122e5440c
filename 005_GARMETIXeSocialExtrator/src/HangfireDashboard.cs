/*
 * Hosts the Hangfire dashboard in a self-hosted OWIN web app on localhost, reading job data from
 * the extractor's SQL Server database. IniciarHangfireDashboard tries successive ports until
 * WebApp.Start succeeds, and OWIN then calls Configuration to build the pipeline: error page,
 * welcome page at the root, then the dashboard guarded by MyAuthorizationFilter.
 */
using Hangfire;
using Hangfire.Dashboard;
using Hangfire.SqlServer;
using System;
using GARMETIX.GP.AcessoDados.ConnFactory;
using Microsoft.Owin.Hosting;

namespace GARMETIX.eSocial.Extrator
{
    public class HangfireDashboardStartup
    {
        public static string NomeAplicacaoDashboard { get { return "/hangfire_dashboard"; } }
        private static string URLServerName { get { return "http://localhost"; } }

        public void Configuration(Owin.IAppBuilder app)
        {
            Owin.ErrorPageExtensions.UseErrorPage(app);
            Owin.WelcomePageExtensions.UseWelcomePage(app, "/");          
            var storage = new SqlServerStorage(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);

            DashboardOptions option = new DashboardOptions
            {
                Authorization = new[] { new MyAuthorizationFilter() }
            };
            app.UseHangfireDashboard(NomeAplicacaoDashboard, option, storage);
        }      

        public static string IniciarHangfireDashboard()
        {
            string uriDashboardHangifire;
            bool portaLiberada = false;
            int portaInicial = 9198;
            int tentativas = 0;
            // Allows 21 attempts because the counter is checked before it is incremented, so ports
            // 9199 through 9219 are tried in turn.
            while (!portaLiberada && tentativas <= 20)
            {
                tentativas++;
                portaInicial++;
                try
                {                                  
                    var uri = string.Format($"{URLServerName}:{portaInicial}");
                    WebApp.Start<HangfireDashboardStartup>(uri);
                    uriDashboardHangifire = uri+NomeAplicacaoDashboard;
                    portaLiberada = true;
                    
                    return uriDashboardHangifire;
                }
                catch (Exception)
                {
                    portaLiberada = false;
                }
            }
            // An empty string tells the caller that every port failed.
            return String.Empty;
            
        }

    }
    public class MyAuthorizationFilter : IDashboardAuthorizationFilter
    {
        public bool Authorize(DashboardContext context)
        {
            // Limits dashboard access to requests that Hangfire's built-in filter judges local.
            return new LocalRequestsOnlyAuthorizationFilter().Authorize(context);
           
        }
    }
}
