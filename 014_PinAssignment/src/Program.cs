/*
 * Starts the application by registering eleven libraries with EmbeddedAssembly and hooking
 * AppDomain.AssemblyResolve, so assemblies the runtime cannot find are looked up by name through
 * EmbeddedAssembly.Get. Only then does Main set up visual styles and call Run, which creates and
 * shows FormMain. The order matters: the handler must be attached before any code that needs those
 * libraries is compiled or loaded.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Reflection;

namespace PinAssignment
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application
        /// </summary>
        [STAThread]
        static void Main()
        {
            // Each resource name is this prefix followed by the file name, for example
            // PinAssignment.PdfSharp.dll.
            string DLL_PATH = "PinAssignment.";
            string YOUR_DLLNAME = "PdfSharp.dll";
            string YOUR_DLLNAME_1 = "GalletecConnectorCommon.dll";
            string YOUR_DLLNAME_2 = "GalletecDSub37Connector.dll";
            string YOUR_DLLNAME_3 = "GalletecDSub25Connector.dll";
            string YOUR_DLLNAME_4 = "GalletecDSub78Connector.dll";
            string YOUR_DLLNAME_5 = "GalletecPhoenix2x2Connector.dll";
            string YOUR_DLLNAME_6 = "GalletecMmcx4Connector.dll";
            string YOUR_DLLNAME_7 = "GalletecMmcx8Connector.dll";
            string YOUR_DLLNAME_8 = "GalletecHdmiConnector.dll";
            string YOUR_DLLNAME_9 = "Galletec2VhdciConnector.dll";
            string YOUR_DLLNAME_10 = "GalletecPhoenixMcv3Connector.dll";
            // Load dlls from embedded resources
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME, YOUR_DLLNAME);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_1, YOUR_DLLNAME_1);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_2, YOUR_DLLNAME_2);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_3, YOUR_DLLNAME_3);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_4, YOUR_DLLNAME_4);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_5, YOUR_DLLNAME_5);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_6, YOUR_DLLNAME_6);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_7, YOUR_DLLNAME_7);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_8, YOUR_DLLNAME_8);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_9, YOUR_DLLNAME_9);
            EmbeddedAssembly.Load(DLL_PATH + YOUR_DLLNAME_10, YOUR_DLLNAME_10);
            // Attached after all loads and before Run, so every lookup the runtime makes for a
            // missing assembly can be answered from what EmbeddedAssembly holds.
            AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);

            Application.EnableVisualStyles();
            // Windows Forms requires this call before the first window is created, so it stays
            // ahead of Run.
            Application.SetCompatibleTextRenderingDefault(false);
            Run();
        }

        /// <summary>
        /// Mono loads the types of FormMain's fields when it compiles the method that creates the
        /// form, so that method is this one, compiled only once the handler is attached.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void Run()
        {
            Application.Run(new FormMain());
        }

        private static Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            // The runtime's requested assembly name goes to Get unchanged, and Get's result is
            // returned to the runtime as is.
            return EmbeddedAssembly.Get(args.Name);
        }
    }
}
