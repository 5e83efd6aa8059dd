namespace TallyProCommon.My {
    using Microsoft.VisualBasic.ApplicationServices;
    
    
    /// <summary>
    ///  Represents the application.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "14.0.0.0")]
    internal sealed class MyApplication : ApplicationBase {
        
        static MyApplication() {
            Application = new MyApplication();
        }
        
        [global::System.Diagnostics.DebuggerStepThroughAttribute()]
        private MyApplication() {
        }
        
        public static MyApplication Application { get; }
    }
}
