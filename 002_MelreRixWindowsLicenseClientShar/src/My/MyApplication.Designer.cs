using System.ComponentModel;
using System.CodeDom.Compiler;

namespace MelreRix.Windows.License.Client.Shared.My {
    [GeneratedCode("MyTemplate", "10.0.0.0")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal class MyApplication: Microsoft.VisualBasic.ApplicationServices.ApplicationBase {
        public MyApplication() {
        }
    }
}
