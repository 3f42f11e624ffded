/*
 * Compacts a Jet database file in place through the JRO.JetEngine COM object, using late binding.
 * The two-argument overload builds the source and temporary destination connection strings from a
 * file path and an optional password, then calls the four-argument overload. That overload has the
 * engine write a compacted copy to the temp file, copies it back over the source, and deletes it.
 * Once the engine is created, it is released in every case.
 */
using System;
using System.Data.OleDb;
using System.IO;
using System.Runtime.InteropServices;

namespace TORVAVIK.OleDb
{
    public static class Utility
    {
        public static void CompactDatabase(string sourceConnection, string destConnection, string sourceFile, string destFile)
        {
            // CreateObject finds the ProgID (a registered COM class, or under Mono a [ProgId] class
            // in the app folder) and throws when there is none.
            object jetEngine = Microsoft.VisualBasic.Interaction.CreateObject("JRO.JetEngine");
            Type t = jetEngine.GetType();
            try
            {
                // Clears whatever already sits at the destination path before the engine writes to
                // it.
                if (File.Exists(destFile)) File.Delete(destFile);
                // Reflection makes the call, so any COM error reaches the catch wrapped as an
                // inner exception.
                t.InvokeMember(
                    "CompactDatabase",
                    System.Reflection.BindingFlags.InvokeMethod,
                    null, jetEngine, new object[]
                        {
                            sourceConnection,
                            destConnection
                        });
                // Overwrites the original file with the compacted copy.
                File.Copy(destFile, sourceFile, true);
                if (File.Exists(destFile)) File.Delete(destFile);
            }
            catch (Exception exc)
            {
                // Rethrows the inner exception so callers see the engine's error rather than the
                // reflection wrapper.
                if (exc.InnerException != null) throw (exc.InnerException);
                else throw (exc);
            }
            finally
            {
                ReleaseComObject(jetEngine);
            }
        }

        public static void CompactDatabase(string argsDataSource, string argsDbPassword)
        {
            string baseConnection = "Provider=Microsoft.Jet.OLEDB.4.0;";
            if (argsDbPassword != null && argsDbPassword != "")
            {
                baseConnection += "Jet OLEDB:Database Password=" + argsDbPassword + ";";
            }
            baseConnection += "Data Source=" + argsDataSource;
            // Appending to the whole string works only because Data Source comes last, so "Data
            // Source=C:\a.mdb" becomes "Data Source=C:\a.mdb.tmp", which matches destFile.
            string destConnection = baseConnection + ".tmp";
            string destFile = argsDataSource + ".tmp";
            CompactDatabase(baseConnection, destConnection, argsDataSource, destFile);
        }

        private static void ReleaseComObject(object com)
        {
            try
            {
                // Loops until the reference count reaches zero, so the COM object is freed now
                // rather than at finalization.
                if (com != null && Marshal.IsComObject(com))
                {
                    while (Marshal.ReleaseComObject(com) > 0) ;
                }
            }
            catch (Exception e)
            {
                throw (e);
            }
            finally
            {
                com = null;
            }
        }
    }
}
