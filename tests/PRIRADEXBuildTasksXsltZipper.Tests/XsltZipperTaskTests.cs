/*
 * Tests the XSLT zipper build task, giving each test its own temporary folder that is deleted
 * afterwards. The tests check three things: only version stylesheets are gzipped next to their
 * source, a repeated run rewrites only outputs whose source changed, and the folder path can be
 * prefixed into the output name. Helpers run the task without MSBuild and read a gzip file back as
 * UTF-8 text.
 */
using System;
using System.Collections;
using System.IO;
using System.IO.Compression;
using System.Text;
using Microsoft.Build.Framework;
using PRIRADEX.BuildTasks.XsltZipper;
using Xunit;

namespace PRIRADEX.BuildTasks.XsltZipper.Tests
{
    public class XsltZipperTaskTests : IDisposable
    {
        private readonly string _root;

        public XsltZipperTaskTests()
        {
            // The "N" format gives a GUID as 32 hex digits without hyphens, so each test instance
            // works in its own folder.
            _root = Path.Combine(Path.GetTempPath(), "xsltzipper-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_root);
        }

        public void Dispose()
        {
            // The recursive delete also removes the generated archives and subfolders.
            Directory.Delete(_root, true);
        }

        private static bool Run(string folder, bool includePathIntoName = false)
        {
            // The task gets a build engine so it can log when run outside MSBuild.
            var task = new XsltZipperTask { Folder = folder, IncludePathIntoName = includePathIntoName, BuildEngine = new NullBuildEngine() };
            return task.Execute();
        }

        private static string Gunzip(string path)
        {
            using (var gzip = new GZipStream(File.OpenRead(path), CompressionMode.Decompress))
            using (var reader = new StreamReader(gzip, Encoding.UTF8))
            {
                return reader.ReadToEnd();
            }
        }

        [Fact]
        public void Execute_GzipsEachVersionStylesheet_AndLeavesOtherFiles()
        {
            File.WriteAllText(Path.Combine(_root, "v1.2.xslt"), "<a>1.2</a>");
            File.WriteAllText(Path.Combine(_root, "v2.0.xslt"), "<a>2.0</a>");
            // other.xslt lacks the version name, so it must get no .gz.
            File.WriteAllText(Path.Combine(_root, "other.xslt"), "<a/>");

            Assert.True(Run(_root));

            Assert.Equal("<a>1.2</a>", Gunzip(Path.Combine(_root, "v1.2.xslt.gz")));
            Assert.Equal("<a>2.0</a>", Gunzip(Path.Combine(_root, "v2.0.xslt.gz")));
            Assert.False(File.Exists(Path.Combine(_root, "other.xslt.gz")));
            // There must be exactly two archives, one per version stylesheet.
            Assert.Equal(2, Directory.GetFiles(_root, "*.gz").Length);
        }

        [Fact]
        public void Execute_SecondRun_RewritesOnlyChangedOutputs()
        {
            File.WriteAllText(Path.Combine(_root, "v1.2.xslt"), "<a>1.2</a>");
            File.WriteAllText(Path.Combine(_root, "v2.0.xslt"), "<a>2.0</a>");
            Run(_root);
            // Both outputs are backdated to a fixed time. A rewrite would give a new write time,
            // which is how the test detects it.
            var old = new DateTime(2000, 1, 1, 0, 0, 0, DateTimeKind.Utc);
            var gz12 = Path.Combine(_root, "v1.2.xslt.gz");
            var gz20 = Path.Combine(_root, "v2.0.xslt.gz");
            File.SetLastWriteTimeUtc(gz12, old);
            File.SetLastWriteTimeUtc(gz20, old);

            Run(_root);
            // With unchanged sources, the second run leaves both archives untouched.
            Assert.Equal(old, File.GetLastWriteTimeUtc(gz12));
            Assert.Equal(old, File.GetLastWriteTimeUtc(gz20));

            File.WriteAllText(Path.Combine(_root, "v2.0.xslt"), "<a>2.0 changed</a>");
            Run(_root);
            Assert.Equal(old, File.GetLastWriteTimeUtc(gz12));
            // Only v2.0 changed, so only its archive is rewritten, and it now holds the new text.
            Assert.NotEqual(old, File.GetLastWriteTimeUtc(gz20));
            Assert.Equal("<a>2.0 changed</a>", Gunzip(gz20));
        }

        [Fact]
        public void Execute_IncludePathIntoName_PrefixesTheFolderWithDots()
        {
            var sub = Path.Combine(_root, "Xml", "Version");
            Directory.CreateDirectory(sub);
            File.WriteAllText(Path.Combine(sub, "v1.0.xslt"), "<a/>");
            // The relative folder is resolved against the current directory. It is set to the temp
            // root and restored in finally so that later code is unaffected.
            var previous = Environment.CurrentDirectory;
            try
            {
                Environment.CurrentDirectory = _root;
                Run("Xml/Version", true);
            }
            finally
            {
                Environment.CurrentDirectory = previous;
            }

            // With the flag set, "Xml/Version" becomes the prefix "Xml.Version.", so v1.0.xslt is
            // written as Xml.Version.v1.0.xslt.gz in the same subfolder.
            Assert.Equal("<a/>", Gunzip(Path.Combine(sub, "Xml.Version.v1.0.xslt.gz")));
        }

        /// <summary>Build engine that discards the task's log, so the task runs without MSBuild.</summary>
        private sealed class NullBuildEngine : IBuildEngine
        {
            public bool ContinueOnError => false;
            public int LineNumberOfTaskNode => 0;
            public int ColumnNumberOfTaskNode => 0;
            public string ProjectFileOfTaskNode => string.Empty;
            /// <summary>
            /// Nested project builds are reported as succeeded, and every log event below is
            /// dropped.
            /// </summary>
            public bool BuildProjectFile(string projectFileName, string[] targetNames, IDictionary globalProperties, IDictionary targetOutputs) => true;
            public void LogCustomEvent(CustomBuildEventArgs e) { }
            public void LogErrorEvent(BuildErrorEventArgs e) { }
            public void LogMessageEvent(BuildMessageEventArgs e) { }
            public void LogWarningEvent(BuildWarningEventArgs e) { }
        }
    }
}
