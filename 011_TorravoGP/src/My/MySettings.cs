/*
 * Provides the application's settings through one synchronized instance, MySettings.Default. The
 * first read of Default attaches AutoSaveSettings to the application's Shutdown event, and at
 * shutdown that handler saves the settings if SaveMySettingsOnExit is set.
 */
namespace Torravo.GP.My
{
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.2.0.0")]
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
    internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase
    {
        
        /// <summary>
        /// Becomes true once AutoSaveSettings is attached, so Default attaches the handler at most
        /// once.
        /// </summary>
        private static bool addedHandler;
        
        private static object addedHandlerLockObject = new object();
        
        public MySettings() : base()
        {
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        private static void AutoSaveSettings(object sender, global::System.EventArgs e)
        {
            if (global::Torravo.GP.My.MyProject.Application.SaveMySettingsOnExit)
            {
                global::Torravo.GP.My.MySettingsProperty.Settings.Save();
            }
        }

        public static MySettings Default
        {
            get
            {
                // The check is repeated inside the lock so that two threads racing on the first
                // read cannot both attach the handler.
                if (!addedHandler)
                {
                    lock (addedHandlerLockObject)
                    {
                        if (!addedHandler)
                        {
                            global::Torravo.GP.My.MyProject.Application.Shutdown += new global::Microsoft.VisualBasic.ApplicationServices.ShutdownEventHandler(AutoSaveSettings);
                            addedHandler = true;
                        }
                    }
                }
                return defaultInstance;
            }
        }
        /// <summary>
        /// Wrapped by ApplicationSettingsBase.Synchronized, so its setting reads and writes are
        /// synchronized across threads.
        /// </summary>
        private static MySettings defaultInstance = ((MySettings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new MySettings())));
    }
}
