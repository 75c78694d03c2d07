using VelmeMex.Applications.WindowsForms.HeatingDesign;
using VelmeMex.Heating;
using VelmeMex.Licensing;
using VelmeMex.Projects;

namespace HeatingDesignTests
{
	public class TestBed : VelmeMex.Tests.TestBed
	{
			
		public TestBed() {}
		
		
		public frmProjectMain MainForm
		{
			get
			{
				return mainForm as frmProjectMain;
			}
		}

		public HeatingProject Project
		{
			get
			{
				// Lazily create a project through the ribbon only when none exists yet.
				if (project == null)
				{
					mainForm.ClickRibbonButton("NewProject");
					
					project = mainForm.Project;
				}

				return project as HeatingProject;
			}
		}

		public override Project OpenProject(string filename, out Project.OpenProjectResult result)
		{
			// Start from Abort so a failed constructor still leaves a defined result for callers.
			result = VelmeMex.Projects.Project.OpenProjectResult.Abort;
			project = new HeatingProject(filename, ref result);
			mainForm.SetProjectForUnitTests(project);
			// Clearing the panel drops controls built for the previous project.
			MainForm.PanelContainer.Controls.Clear();
			return project;
		}		

		public override void Reset()
		{
			// The main form replaced here is never closed, so its FormClosed never takes it off the
			// message filters: left there, each old form would filter every later message.
			if (mainForm != null) System.Windows.Forms.Application.RemoveMessageFilter(mainForm);
			// The mock license must be set before the main form is built.
			License.InitMock("Greek","HeatingDesign","Pro",999,"TestCustomer","UFHDryType,CoolingLoads,PsychrometricChart,DuctedFanCoilUnits");
			mainForm = new frmProjectMain();
			mainForm.ClickRibbonButton("NewProject");
			project = mainForm.Project;
		}
	}
}
