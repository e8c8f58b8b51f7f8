// Stand-in for a string table that is not in the repository: GribFile reads its record labels
// and messages through EmbeddedData.GetString(key). Each key gives the neutral token "s" + key.
// The real accessor and its loader (Loader.cs) stay out of the build.
namespace Loader
{
	internal partial class EmbeddedData
	{
		internal static string GetString(int key)
		{
			return "s" + key;
		}
	}
}
