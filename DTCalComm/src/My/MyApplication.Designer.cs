using System.Diagnostics;
using System.ComponentModel;
using System.CodeDom.Compiler;

namespace DTCalComm.My
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    [GeneratedCode("MyTemplate", "8.0.0.0")]
    internal class MyApplication : Microsoft.VisualBasic.ApplicationServices.ApplicationBase
    {
        [DebuggerNonUserCode()]
        public MyApplication() : base()
        {
        }
    }
}
