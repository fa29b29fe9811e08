/*
 * An MSBuild task that gzip-compresses each file in Folder whose name matches "v*.*.xslt" and
 * writes the result beside it under the same name plus ".gz". Each file is compressed into memory
 * first. The result is written only when no .gz exists yet or when its SHA-1 differs from the
 * existing file's, so unchanged outputs are left as they are.
 */
using Microsoft.Build.Framework;
using Microsoft.Build.Utilities;
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Security.Cryptography;

namespace PRIRADEX.BuildTasks.XsltZipper
{
    public class XsltZipperTask : Task
    {
        [Required]
        public string Folder { get; set; }

        public bool IncludePathIntoName { get; set; }

        public override bool Execute()
        {
            Log.LogMessage("XsltZipperTask begins zipping xslt-Files.");

            var dir = new DirectoryInfo(Folder);
            // GetFiles searches only the top level of Folder, not its subfolders.
            var list = dir.GetFiles("v*.*.xslt");
            var pathPrefix = string.Empty;
            if (IncludePathIntoName)
            {
                // Separators become dots, so Folder "Xslt\Sub" gives prefix "Xslt.Sub." and
                // "v1.0.xslt" becomes "Xslt.Sub.v1.0.xslt.gz"; a trailing separator already yields
                // the final dot.
                pathPrefix = Folder.Replace("\\", ".").Replace("/", ".");
                if (!pathPrefix.EndsWith("."))
                {
                    pathPrefix += ".";
                }
            }

            foreach (var xsltInf in list)
            {
                var fileName = pathPrefix + xsltInf.Name + ".gz";
                var zipFullName = Path.Combine(xsltInf.DirectoryName ?? String.Empty, fileName);

                Log.LogMessage("XsltZipperTask is processing '" + xsltInf.Name + "'...");
                using (var msXslt = new MemoryStream())
                {

                    // leaveOpen is true so that disposing the GZipStream flushes the gzip trailer
                    // while msXslt stays usable; msXslt must not be read before this block ends.
                    using (var gzip = new GZipStream(msXslt, CompressionMode.Compress, true))
                    {

                        var xsltBytes = File.ReadAllBytes(xsltInf.FullName);

                        gzip.Write(xsltBytes, 0, xsltBytes.Length);

                    }

                    if (!File.Exists(zipFullName))
                    {
                        Log.LogMessage("XsltZipperTask created '" + xsltInf.Name + "'...");
                        // CreateNew throws if the file appeared after the Exists check.
                        using (var fsZipFile = new FileStream(zipFullName, FileMode.CreateNew))
                        {
                            msXslt.WriteTo(fsZipFile);
                        }
                    }
                    else
                    {
                        byte[] fileHash;
                        using (var fileStream = new FileStream(zipFullName, FileMode.Open))
                        {
                            using (var sha = new SHA1Managed())
                            {
                                fileHash = sha.ComputeHash(fileStream);
                            }
                        }

                        // Writing left the position at the end, so without this rewind ComputeHash
                        // would hash zero bytes.
                        msXslt.Seek(0, SeekOrigin.Begin);
                        byte[] memoryHash;
                        using (var sha = new SHA1Managed())
                        {
                            memoryHash = sha.ComputeHash(msXslt);
                        }

                        if (!Enumerable.SequenceEqual(fileHash, memoryHash))
                        {
                            Log.LogMessage("XsltZipperTask updated '" + xsltInf.Name + "'...");
                            // Create truncates the old file before the new bytes are written.
                            using (var fsZipFile = new FileStream(zipFullName, FileMode.Create))
                            {
                                msXslt.WriteTo(fsZipFile);
                            }
                        }
                    }
                }
            }

            Log.LogMessage(String.Format("XsltZipperTask finished processing {0} xslt-Files.", list.Length));

            // Returns true even when no files matched; I/O errors propagate as exceptions.
            return true;
        }
    }
}
