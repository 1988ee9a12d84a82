using System.IO;

namespace LandaNia
{
    /// <summary>
    /// Reads Lua scripts compiled into this assembly under the LandaNia.Lua resource prefix.
    /// </summary>
    public static class EmbeddedResourcesHelper
    {
        public static string GetString(string filename)
        {
            string resourcePath = string.Empty;
            var assembly = typeof(EmbeddedResourcesHelper).Assembly;

            resourcePath = $"LandaNia.Lua.{filename}";

            using Stream? stream = assembly.GetManifestResourceStream(resourcePath);
            if (stream != null)
            {
                using var reader = new StreamReader(stream);
                return reader.ReadToEnd();
            }
            // A missing resource yields an empty string rather than an exception, so callers run
            // an empty chunk.
            return string.Empty;
        }
    }
}
