/*
 * Derives from the Visual Basic Computer class, which exposes machine services such as the file
 * system, registry and clipboard, and adds no members.
 */
using Microsoft.VisualBasic.Devices;

namespace RegCom.My
{
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "8.0.0.0")]
    internal class MyComputer: Computer
    {
        /// <summary>
        /// The debugger steps over this empty constructor.
        /// </summary>
        [global::System.Diagnostics.DebuggerHidden()]
        [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
        public MyComputer() { }
    }
}
