namespace TaoBaoCommon.My {
    using System.Diagnostics;
    using Microsoft.VisualBasic;
    
    
    /// <summary>
    ///   Represents the application itself.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
    internal class MyApplication : Microsoft.VisualBasic.ApplicationServices.ApplicationBase {
        
        /// <summary>
        ///   Initializes a new MyApplication instance.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        public MyApplication() : 
                base() {
        }
    }
}
