/*
 * Static support types for loading. AssemblyLoader's type initializer hooks the application
 * domain's resource and assembly resolve events and then loads an assembly by a name worked out
 * from the executing one. EmbeddedData's type initializer fills a byte array from a manifest
 * resource stream. ResourceDecoder's type initializer prepares fixed lengths, empty buffers and a
 * lock object.
 */
using System;
using System.Collections;
using System.IO;
using System.Reflection;
using System.Text;

namespace Loader
{
	internal class AssemblyInfoAttribute : Attribute
	{
		/// <summary>
		/// The argument is ignored.
		/// </summary>
		public AssemblyInfoAttribute(string str)
		{
		}
	}

	internal partial class AssemblyLoader
	{
		private static readonly Assembly loadedAssembly;

		static AssemblyLoader()
		{
			// The handlers are registered before Assembly.Load, so resolve requests raised during
			// that load reach them.
			AppDomain.CurrentDomain.ResourceResolve += new ResolveEventHandler(ResolveResource);
			AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(ResolveAssembly);
			Assembly executingAssembly = Assembly.GetExecutingAssembly();
			string name = ResolveAssembly(executingAssembly);
			loadedAssembly = Assembly.Load(name);
		}
	}

	internal class ResourceCaches
	{
		private static readonly Hashtable firstCache = new Hashtable();

		private static readonly Hashtable secondCache = new Hashtable();
	}

	internal partial class EmbeddedData
	{
		internal static readonly byte[] embeddedBytes;

		internal readonly int sizeHint;

		static EmbeddedData()
		{
			// The resource name is built from Base64 text converted to UTF-8, and the stream is
			// read once per type initialization.
			if (embeddedBytes == null)
			{
				string s = "R3JpYkNzV3JhcCQ=";
				byte[] array = Convert.FromBase64String(s);
				s = Encoding.UTF8.GetString(array, 0, array.Length);
				Stream manifestResourceStream = Assembly.GetExecutingAssembly().GetManifestResourceStream(s);
				embeddedBytes = ResourceDecoder.Decode(97L, manifestResourceStream);
			}
		}
	}

	internal partial class ResourceDecoder
	{
		private static readonly object syncRoot;

		private static readonly int firstLength;

		private static readonly int secondLength;

		private static readonly MemoryStream inputBuffer;

		private static readonly MemoryStream outputBuffer;

		private static readonly byte state;

		/// <summary>
		/// Both buffers start empty, and syncRoot gives a shared lock object.
		/// </summary>
		static ResourceDecoder()
		{
			firstLength = 68552;
			secondLength = 217088;
			inputBuffer = new MemoryStream(0);
			outputBuffer = new MemoryStream(0);
			syncRoot = new object();
		}
	}
}
