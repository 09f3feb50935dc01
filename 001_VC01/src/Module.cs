using System;
using System.Windows.Forms;

class Module
{
    [STAThread]
    public static unsafe int Main()
    {
        // Windows Forms needs the UI thread in a single-threaded apartment; [STAThread] makes this
        // thread one, and WinMain leaves it so (Mono refuses to set the state of a running thread).
        return WinMain(IntPtr.Zero, IntPtr.Zero, null, 1);
    }

    public static unsafe int WinMain(
        IntPtr hInstance,
        IntPtr hPrevInstance,
        SByte* lpCmdLine,
        Int32 nCmdShow
    )
    {
        // Blocks until the form closes, then returns 0.
        Application.Run(new VC01.frm0311VC01());

        return 0;
    }
}
