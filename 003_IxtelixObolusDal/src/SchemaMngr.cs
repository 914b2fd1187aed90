/*
 * Loads a DataTable schema by name from the TableSchemas string resources. The XML schema text is
 * encoded to bytes in a memory stream and read into a new table with invariant culture, which is
 * returned only if it declares a primary key.
 */
using System;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Text;

namespace Ixtelix.Obolus.Dal
{
    internal static class SchemaMngr
    {
        /// <summary>
        /// Created once by the static initializer and shared by all calls.
        /// </summary>
        private static readonly ResourceManager resMngr = new ResourceManager(typeof(SchemaMngr).Namespace + ".TableSchemas", typeof(SchemaMngr).Assembly);
        public static global::System.Data.DataTable GetTableSchema(string schemaName)
        {
            global::System.Data.DataTable srcTbl;

            using (var tmpDt = new global::System.Data.DataTable(schemaName))
            {
                tmpDt.Locale = CultureInfo.InvariantCulture;

                using (var ms = new MemoryStream())
                {
                    string schemaStr;

                    // A missing resource and an empty string are both treated as not found.
                    schemaStr = resMngr.GetString(schemaName, CultureInfo.InvariantCulture);

                    if (string.IsNullOrEmpty(schemaStr))
                    {
                        throw new System.InvalidOperationException("Schema für die Tabelle wurde nicht gefunden!");
                    }

                    // The text is encoded as UTF-8 and read back as XML from the stream, which
                    // the XML reader decodes as UTF-8.
                    Encoding encoding = System.Text.Encoding.UTF8;
                    ms.Write(encoding.GetBytes(schemaStr), 0, encoding.GetBytes(schemaStr).Length);
                    ms.Seek(0, SeekOrigin.Begin);

                    // Only columns and constraints are defined; no rows are loaded.
                    tmpDt.ReadXmlSchema(ms);

                    srcTbl = tmpDt;
                }
            }

            // A schema without a primary key is rejected even though it was read without error.
            if (srcTbl.PrimaryKey.Length <= 0)
            {
                throw new InvalidOperationException(string.Format("Bei der Tabelle \"{0}\" wurde kein Primärschlüssel gefunden! Bitte überprüfen Sie das XML-Schema.", schemaName));
            }

            return srcTbl;
        }    // GetTableSchema()
    }
}
