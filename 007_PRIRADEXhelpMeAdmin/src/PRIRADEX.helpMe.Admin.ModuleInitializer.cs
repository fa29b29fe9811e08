/*
 * Loads dependency assemblies that are embedded in this assembly as manifest resources. Initialize
 * hooks a handler onto the current domain's AssemblyResolve event, so it has to run before any
 * such dependency is first needed. The handler turns the requested name into a resource name and
 * loads that resource's bytes, or returns null.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace PRIRADEX.helpMe.Admin
{
	public static class ModuleInitializer
	{
		public static void Initialize()
		{
			AppDomain.CurrentDomain.AssemblyResolve += AssemblyResolveHandler;
		}

		private static System.Reflection.Assembly AssemblyResolveHandler(Object sender, ResolveEventArgs args)
		{
			AssemblyName requiredAssembly = new AssemblyName( args.Name );
			string resourceName = null;
			
			// For a name such as "Foo, Culture=neutral" the culture is the invariant one, which is
			// not a neutral culture, so the resource looked up is "Foo.dll".
			if ( !requiredAssembly.CultureInfo.IsNeutralCulture ) {
				resourceName = String.Format( "{0}.dll", requiredAssembly.Name ); ;
			} else {
				resourceName = String.Format( "{0}.{1}.dll", requiredAssembly.Name, requiredAssembly.CultureInfo.TwoLetterISOLanguageName );
			}
			
			try {
				using( Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream( resourceName ) ) {
				  if ( stream != null ) {
					byte[] assemblyData = new Byte[Convert.ToInt32( stream.Length )];
					stream.Read( assemblyData, 0, assemblyData.Length );
					
					return Assembly.Load( assemblyData );
				  }
				}
			} catch(Exception) {
			}
			
		  return null;
		}
	}

}
