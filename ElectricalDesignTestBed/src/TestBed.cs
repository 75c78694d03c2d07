/*
 * Test fixture that installs a mock license, builds an electrical design main form and starts a
 * new project so tests can drive the application. Init runs at construction and again on Reset,
 * which disposes the old form first. Project rebuilds a project through the ribbon if none is
 * cached. OpenProject swaps in a project loaded from a file.
 */
using VelmeMex.Applications.WindowsForms.ElectricalDesign;
using VelmeMex.Electrical;
using VelmeMex.Licensing;
using VelmeMex.Projects;

namespace ElectricalDesignTestBed
{
    public class TestBed : global::VelmeMex.Tests.TestBed
    {
        #region Constructors


        public TestBed()
        {
            Init();
        }

        #endregion

        #region Properties


        public frmProjectMain MainForm => mainForm as frmProjectMain;

        public new ElectricalProject Project
        {
            get
            {
                // With no cached project, one is created through the same ribbon action Init uses,
                // then cached.
                if (project == null)
                {
                    mainForm.ClickRibbonButton("NewProject");
                    project = mainForm.Project;
                }
                return project as ElectricalProject;
            }
        }

        #endregion

        #region Public methods


        public override Project OpenProject(string filename, out Project.OpenProjectResult result)
        {
            // The constructor receives result by ref, so it starts from this value and may change
            // it.
            result = (Project.OpenProjectResult)2;
            project = new ElectricalProject(filename, ref result);
            mainForm.SetProjectForUnitTests(project);
            ((global::VelmeMex.Applications.MainForms.frmProjectMain)MainForm).PanelContainer.Controls.Clear();
            return project;
        }

        public override void Reset()
        {
            // The previous form is disposed before Init replaces it.
            mainForm?.Dispose();
            Init();
        }
        #endregion

        #region Private methods

        private void Init()
        {
            // The mock license is set before the form is created, so the form and project are
            // built under it.
            License.InitMock("Greek", "ElectricalDesign", "Pro", 9999, "", "photovoltaicparkdesigner,3dmodeler,NetMeteringFloorPlanDesigner");
            mainForm = new frmProjectMain();
            mainForm.ClickRibbonButton("NewProject");
            project = mainForm.Project;
        }
        #endregion

    }
}
