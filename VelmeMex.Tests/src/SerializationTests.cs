using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Linq;
using System.Xml.Serialization;
using System.IO;
using System.Diagnostics;
using VelmeMex.Serialization;
using VelmeMex.TSystem;
using VelmeMex.TSystem.IO;
using VelmeMex.SourceCode;
using System;

namespace VelmeMex.Tests {
    [TestClass]
    public class SerializationTests {
        private static SerializationMigrationTester tester;

        [ClassInitialize]
        public static void Initialize(TestContext tc) {
            TestBed.Initialize(tc);
            // The migration tester receives the application's type-name replacements, which it
            // applies to every stored file it loads.
            tester = new SerializationMigrationTester(
                VelmeMex.Applications.Application.Current.GetAppSpecificTypeNameReplacements(), null);
            // Sends progress messages to the test output.
            tester.ProgressChanged += s => TestBed.Current.TestContext.WriteLine(s);
        }

        /// <summary>
        /// Tests ALL the velmemex.libs serialized project files
        /// </summary>
        [TestMethod]
        public void TestAllLibFiles() {
            // These tests are slow, so they run only when deep tests are enabled or a debugger is
            // attached. Otherwise they return early and still count as passed.
            if (!TestBed.Current.DeepTests && !Debugger.IsAttached)
                return;

            var sol = Solution.GetSolution(VelmeMex.Applications.Application.Current.Name);
            // Only referenced lib files that XMLSerializer recognises as VelmeMex-serialized are
            // tested. Any other referenced file is skipped.
            var files = sol.GetAllReferencedLibFiles()
                .Where(XMLSerializer.IsVelmeMexSerialized)
                .ToArray();

            tester.TestAllFiles(files);
        }

        /// <summary>
        /// Tests the good sample project files (those that don't include 'problem' in their name
        /// </summary>
        [TestMethod]
        public void TestGoodProjectFiles() {
            if (!TestBed.Current.DeepTests && !Debugger.IsAttached)
                return;

            tester.TestAllFiles(GetAllGoodProjectFiles());
        }

        /// <summary>
        /// Tests the bad sample project files (those that include 'problem' in their name
        /// </summary>
        [TestMethod]
        public void TestBadProjectFiles() {
            if (!TestBed.Current.DeepTests && !Debugger.IsAttached)
                return;

            tester.TestAllBadFiles(GetAllBadProjectFiles());
        }

        /// <summary>
        /// An error report opens as the project it carries, and its file stays as it was.
        /// </summary>
        [TestMethod]
        public void ErrorReportOpensAsItsProject() {
            var app = (VelmeMex.Applications.MainForms.FormsApplication)VelmeMex.Applications.Application.Current;
            var project = (VelmeMex.DataTypes.ISerializable)app.GetNewProject();
            var report = new VelmeMex.ErrorReporting.ErrorReport(new InvalidOperationException("Test failure"),
                Compression.CompressToBase64(XMLSerializer.Serialize(project)));
            report.Save();
            var text = System.IO.File.ReadAllText(report.File);
            var result = VelmeMex.Projects.Project.OpenProjectResult.UnknownError;
            var opened = app.OpenProject(report.File, ref result);
            Assert.IsNotNull(opened);
            Assert.AreEqual(project.guid, ((VelmeMex.DataTypes.ISerializable)opened).guid);
            Assert.AreEqual(text, System.IO.File.ReadAllText(report.File));
        }

        private string[] GetAllProjectFiles() {
            // When this folder is missing, every project-file test runs over an empty list and
            // passes.
            string path = @"D:\Dropbox\VelmeMex\Customer projects";
            if (!Directory.Exists(path))
                return new string[0];

            return FileSearcher.GetAllFilesRecursively(path)
                .Where(f => f.ToLowerInvariant().EndsWith(VelmeMex.Applications.Application.Current.FileExtension))
                .ToArray();
        }

        private string[] GetAllGoodProjectFiles() {
            return GetAllProjectFiles()
                .Where(f => !f.Contains(@"προβλημα"))
                .ToArray();
        }

        private string[] GetAllBadProjectFiles() {
            return GetAllProjectFiles()
                .Where(f => f.Contains(@"προβλημα"))
                .ToArray();
        }
    }
}
