using System.Collections.Generic;
using System.IO;
using System.Reflection;

namespace PinAssignment
{
    /// <summary>
    /// Loads the assemblies that this program carries as embedded resources and hands them to the
    /// runtime when it asks for them (AppDomain.AssemblyResolve).
    /// </summary>
    public static class EmbeddedAssembly
    {
        private static readonly Dictionary<string, Assembly> _assemblies = new Dictionary<string, Assembly>();

        /// <summary>
        /// Loads the assembly held by the resource resourceName and keeps it under its file name.
        /// </summary>
        public static void Load(string resourceName, string fileName)
        {
            using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName))
            using (var bytes = new MemoryStream())
            {
                stream.CopyTo(bytes);
                _assemblies[fileName] = Assembly.Load(bytes.ToArray());
            }
        }

        /// <summary>
        /// The loaded assembly named by fullName ("Name, Version=..."), or null for any other.
        /// </summary>
        public static Assembly Get(string fullName)
        {
            _assemblies.TryGetValue(new AssemblyName(fullName).Name + ".dll", out Assembly assembly);
            return assembly;
        }
    }
}
