/*
 * Builds the path of the schema file next to the running process's main executable and resolves it
 * to a full path, throwing InvalidOperationException when no file exists there.
 */
using System;
using System.IO;

namespace Ixtelix.Obolus.Dal
{
    public static class Extensions
    {
        public static string GetSchemaFilePath()
        {
            string path = Path.GetDirectoryName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName);

            path = Path.Combine(path, "ObolusDBShema.dbdf");
            path = Path.GetFullPath(path);

            if (!File.Exists(path))
            {
                throw new InvalidOperationException(string.Format("Die angegebene Datei \"{0}\" konnte nicht gefunden werden.", path));
            }

            return path;
        }
    }
}
