using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using VelmeMex.Applications.MainForms;
using VelmeMex.Projects;
using VelmeMex.TSystem;

namespace VelmeMex.Tests
{
    /// <summary>
    /// This is the base test bed. Specific test-beds add appropriate functions such as opening existing projects
    /// which may require version specific code
    /// </summary>
    public abstract class TestBed
    {
        public frmProjectMain mainForm;
        public Project project;
        public static TestBed Current;

        protected static TestContext testContext;
        private const string LogFile = @"c:\temp\tests.log";

        public abstract Project OpenProject(string filename, out Project.OpenProjectResult result);
        public abstract void Reset();
        public TestBed()
        {
            // Reset runs before the body of the derived constructor, so overrides must not depend
            // on state set there.
            Reset();
        }

        public static void Initialize(TestContext tc, bool deleteAppDataFolder = true)
        {
            GC.Collect();
            if (deleteAppDataFolder)
            {              
                // Failures while deleting are swallowed. A locked file can leave the folder partly
                // deleted and the tests still run.
                try
                {
                    if (Directory.Exists(VelmeMex.Applications.Folders.GetAppDataRootVelmeMexFolder()))
                        Directory.Delete(VelmeMex.Applications.Folders.GetAppDataRootVelmeMexFolder(), true);
                }
                catch
                {
                }
            }
            testContext = tc;
            // Deleting the settings folder happens even when the test bed already exists, so each
            // test class can start with fresh settings.
            if (Current != null)
                return;

            // Determine the name of the testbed class to instantiate, and instantiate it
            Type type = GetTestBedType(tc);
            // Only one test bed is ever created per process. Later calls just replace the stored
            // TestContext and optionally clear the settings folder.
            Current = Activator.CreateInstance(type) as TestBed;
        }

        public static TestContext GetTestContext() => testContext;

        public static void SimulatePropertyGridValueChange(Control propertyGridContainer, string nodeKey, object oldValue, object newValue)
        {
            ControlTester uT = new ControlTester(propertyGridContainer);
            uT.SimulatePropertyGridValueChange(nodeKey, oldValue, newValue);
        }

        public static DirectoryInfo ExecutingFolder => new DirectoryInfo(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location));
  
        /// <summary>
        /// Get the name of the output folder where the test dll lies
        /// </summary>
        /// <returns></returns>
        public static string GetFolder()
        {
            return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
        }

        /// <summary>
        /// Get a file in the test folder
        /// </summary>
        /// <param name="filename"></param>
        /// <returns></returns>
        public static string GetFileInTestFolder(string filename)
        {
            return Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), filename);
        }

        /// <summary>
        /// Each call yields a new GUID-based name. No file is created.
        /// </summary>
        public static string GetTempFileInTestFolder(string prefix = "") => Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), $"{prefix}{Guid.NewGuid()}.txt");

        public ControlTester AssertThat(Control control)
        {
            return new ControlTester(control);
        }

        public static FileInfo SolutionFile
        {
            get
            {
                DirectoryInfo di = ExecutingFolder;
                // Walks upward from the output folder to the nearest folder holding a .sln file.
                // If that folder has several, the first one listed is returned.
                while (di.GetFiles("*.sln").Length == 0)
                    di = di.Parent;
                return di.GetFiles("*.sln").ToList().First();
            }
        }

        /// <summary>
        /// Open a project file, ignoring the open result
        /// </summary>
        /// <param name="filename"></param>
        /// <returns></returns>
        public Project OpenProject(string filename)
        {
            Project.OpenProjectResult result;
            return OpenProject(filename, out result);
        }

     
        private static Type GetTestBedType(TestContext tc)
        {
            string testBedFile = GetTestBedDllFile(tc);
            // The assembly is loaded by its simple name, so the dll must be resolvable from the
            // test output folder.
            Assembly alib = Assembly.Load(Path.GetFileNameWithoutExtension(testBedFile));
            // Single requires exactly one type named "TestBed" in the loaded assembly. Zero or
            // several matches throw.
            Type testBedType = alib.GetTypes().Where(type => type.Name == "TestBed").Single();
            return testBedType;
        }

        private static string GetTestBedDllFile(TestContext tc)
        {
            // Find the testbed dll from the output folder name
            string testBedFile;
            DirectoryInfo outputDir = new DirectoryInfo(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location));
            FileInfo[] allTestBeds = outputDir.GetFiles("*TestBed.dll");

            // Are we running in VS test explorer, or directly from test command line

            if (RunningInVisualStudio(tc))
            {
                // This is the first TestDir segment containing "Design", e.g.
                // "C:\Code\FooDesign\TestResults" gives "FooDesign". That segment is then matched
                // as a substring of the dll path.
                string appName = GetApplicationName(tc);                
                // If TestDir contains the strings "Code" and "Design", then we are running in the VS Explorer window. So 
                // can safely use it to determine the application. Otherwise we are
                // almost certainly running on the build server. So re-use the executable name to get the
                //  test bed
                var tb = allTestBeds.FirstOrDefault(t => t.FullName.Contains("TestBed.dll") == true && t.FullName.Contains(appName) == true);
                if (tb == null)
                {
                    string fnames = string.Join(", ", allTestBeds.Select(t => t.Name));
                    throw new Exception("Could not find a test bed for " + appName + ". Available test beds in " + outputDir.FullName + " are: " + fnames + ". You probably need to rebuild the solution");
                }
                return tb.FullName;
               
            }
            else
            {
                // The exe name without its extension is matched as a substring of the test bed
                // path, e.g. "Foo.exe" gives "Foo", which matches "FooTestBed.dll".
                string exeName = outputDir.GetFiles("*.exe")[0].Name.Replace(".exe", "");
                FileInfo tbFile = allTestBeds.FirstOrDefault(t => t.FullName.Contains(exeName) == true);
                if (tbFile == null)
                    throw new Exception("Could not find a test bed for " + exeName + " in " + outputDir.FullName + ". You probably need to rebuild the solution");
                testBedFile = tbFile.FullName;
                return testBedFile;
            }
        }

        private static bool RunningInVisualStudio(TestContext tc)
        {
            // Both substrings must appear, and the comparison is case-sensitive.
            return tc.TestDir.Contains("Code") == true && tc.TestDir.Contains("Design") == true;
        }

        private static string GetApplicationName(TestContext tc)
        {
            if (tc.TestDir.Contains("Design") == false)
                return String.Empty;
            string[] folders = tc.TestDir.Split('\\');
            return folders.ToList().FirstOrDefault(p => p.Contains("Design") == true);
        }

        public ControlTester GetControl<T>(string containerName, string controlName) where T : class => GetTester<T>(containerName, controlName);

        /// <summary>
        /// Get a the control tester for a control
        /// of a specific type, with an object for assertions.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="controlName"></param>
        /// <returns></returns>
        public ControlTester GetTester<T>(string containerName, string controlName) where T : class
        {
            List<Control> allControls = ControlTester.GetAllChildControlsFlattened(mainForm);
            List<string> allNames = allControls.Select(c => c.Name).ToList();
            allNames.Sort();
            // Names are compared case-insensitively and the first match wins. A missing container
            // gives null rather than an exception.
            Control container = allControls.FirstOrDefault(c => c.Name.ToLowerInvariant() == containerName.ToLowerInvariant());
            if (container == null)
                return null;
            
            // The control is searched for only among the container's descendants, so equal names
            // elsewhere on the form are ignored.
            List<Control> allchildren = ControlTester.GetAllChildControlsFlattened(container);
            Control control = allchildren.FirstOrDefault(c => c.Name.ToLowerInvariant() == controlName.ToLowerInvariant());
            if (control == null)
                return null;
            return new ControlTester<T>(control);
        }

        public string GetTempImagesFolder() => Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "BuildingSnapshots");
        
        private string LogFileDir => Path.GetDirectoryName(LogFile);

        public void DeleteLogFile() => File.Delete(LogFile);

        /// <summary>
        /// Log a message to a log file. If the log file exists, the message is just appended
        /// to the file
        /// </summary>
        /// <param name="message"></param>
        public void Log(string message)
        {
            // Nothing is written outside unit-test runs.
            if (!UnitTestsUtil.InUnitTests) return;
            if (!Directory.Exists(LogFileDir))
                Directory.CreateDirectory(LogFileDir);
            // Lines end with "\n" only, not Environment.NewLine.
            File.AppendAllText(LogFile, message + "\n");
        }

        public TestContext TestContext => testContext;

        public bool DeepTests
        {
            get
            {
                if (testContext.Properties.Contains("UnitTestsDepth") == false)
                    return false;
                // This is true only when the property equals "deep" ignoring case. A missing
                // property means false.
                return testContext.Properties["UnitTestsDepth"].ToString().ToLowerInvariant() == "deep";
            }
        } 
    }
}
