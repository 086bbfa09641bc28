/*
 * Gives the Visual Basic My namespace a console application base class; its only member is an
 * empty public constructor.
 */
using Microsoft.VisualBasic.ApplicationServices;

namespace RegCom.My
{
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
    internal class MyApplication : ConsoleApplicationBase
    {
        public MyApplication() { }
    }
}
