using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Configuration;

using Microsoft.VisualBasic;
using System.Diagnostics;
using Microsoft.VisualBasic.CompilerServices;

namespace pcAppointmentCheckerConsole.My
{
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    [GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0")]
    internal sealed class MySettings : ApplicationSettingsBase
    {
        private static MySettings defaultInstance = 
            ((MySettings)(ApplicationSettingsBase.Synchronized(new MySettings())));

        [DebuggerNonUserCode()]
        public MySettings()
        {
        }

        public static MySettings Default
        {
            [DebuggerNonUserCode()]
            get
            {
                return defaultInstance;
            }
        }
    }
}
