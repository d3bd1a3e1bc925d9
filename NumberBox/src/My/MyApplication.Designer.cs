namespace NumberBox.My
{
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    
    
    [EditorBrowsable(EditorBrowsableState.Never)]
    [GeneratedCode("MyTemplate", "8.0.0.0")]
    internal class MyApplication: Microsoft.VisualBasic.ApplicationServices.ApplicationBase
    {
        
        public MyApplication()
        {
        }
    }
}
