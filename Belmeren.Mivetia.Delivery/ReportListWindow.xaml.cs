/*
 * Keeps the driver groups chosen in the report list between sessions. After the content first
 * renders, the saved selection is applied to the view model's DriverGroups and the view model
 * rebuilds its drivers. On close, the current selection is written back. A network-deployed
 * application stores it as XML in the deployment data directory; otherwise it goes into the
 * ReportCreateSection of the configuration from ConfigurationExpress. Configuration and file-load
 * errors are swallowed, as is a missing file on read, leaving the current groups in place.
 */
using System;
using System.Windows;
using System.Xml;
using System.Xml.Serialization;
using System.IO;
using System.ComponentModel;
using System.Deployment.Application;
using System.Configuration;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Delivery
{
	public partial class ReportListWindow : BaseWindow
	{
		private readonly ReportListViewModel _viewModel;

		public ReportListWindow()
        {
            this.InitializeComponent();

			// The XAML must supply a ReportListViewModel as DataContext; otherwise _viewModel is
			// null and the next line throws.
			_viewModel = this.DataContext as ReportListViewModel;
			_viewModel.DataPresenter = this.XamDataGrid1;
		}

		public override OperatorInfo OperatorInfo
		{
			// The getter reads through _viewModel with no null check, while the setter silently
			// drops the value when there is no view model.
			get => _viewModel.OperatorInfo;
			set
			{
				if (_viewModel != null)
				{
					_viewModel.OperatorInfo = value;
				}
			}
		}

		protected override void OnClosing(CancelEventArgs e)
		{
			base.OnClosing(e);
			// This runs after the Closing handlers, so the selection is saved even when one of
			// them set e.Cancel.
			SaveSettings();
		}

		protected override void OnContentRendered(EventArgs e)
		{
			base.OnContentRendered(e);
			SetSettings();
		}

		private void SaveSettings()
		{
			try
			{
				if (ApplicationDeployment.IsNetworkDeployed)
				{
					// The XML file holds only the selected groups, taken from the view model's
					// DriverGroups.
					var setting = new ReportCreateSetting
					{
						SelectedGroup = DriverGroups.GetSelectedGroups(_viewModel.DriverGroups)
					};
					var serializer = new XmlSerializer(typeof(ReportCreateSetting));
					// When network deployed, settings go to an XML file in the deployment data
					// folder; FileMode.Create creates the file when it is missing and truncates it
					// otherwise.
					var filepath = ApplicationDeployment.CurrentDeployment.DataDirectory + @"\report_create_setting.xml";
					using (var stream = new FileStream(filepath, FileMode.Create, FileAccess.Write))
					{
						serializer.Serialize(stream, setting);
					}
					return;
				}

				// Without network deployment, a null configuration or a missing section means
				// nothing is saved.
				var config = ConfigurationExpress.GetConfiguration();
				if (config == null)
				{
					return;
				}

				var reportCreateSec = config.GetSection(nameof(ReportCreateSection)) as ReportCreateSection;
				if (reportCreateSec != null)
				{
					reportCreateSec.SelectedGroup = DriverGroups.GetSelectedGroups(_viewModel.DriverGroups);
					// Modified writes only the properties that changed.
					config.Save(ConfigurationSaveMode.Modified);
				}
			}
			catch (ConfigurationErrorsException)
			{
			}
			catch (FileLoadException)
			{
			}
		}

		private void SetSettings()
		{
			try
			{
				if (ApplicationDeployment.IsNetworkDeployed)
				{
					var serializer = new XmlSerializer(typeof(ReportCreateSetting));
					var filepath = ApplicationDeployment.CurrentDeployment.DataDirectory + @"\report_create_setting.xml";

					// FileMode.Open also requires the file; a missing file is caught below and the
					// default groups are kept.
					using (var stream = new FileStream(filepath, FileMode.Open, FileAccess.Read))
					{
						try
						{
							// A deserialized object of any other type is ignored and the current
							// groups stay.
							if (serializer.Deserialize(stream) is ReportCreateSetting setting)
							{
								DriverGroups.SetSelectedGroups(_viewModel.DriverGroups, setting.SelectedGroup);
								_viewModel.SetDrivers();
							}
						}
						catch (InvalidOperationException e)
						{
							// XmlSerializer wraps parse errors in InvalidOperationException.
							// Malformed XML is treated like a missing file, but any other such
							// error is rethrown, because the outer catches do not cover it.
							if (e.InnerException is XmlException)
							{
								return;
							}
							else
							{
								throw;
							}
						}
					}

					return;
				}

				var config = ConfigurationExpress.GetConfiguration();
				if (config == null)
				{
					return;
				}

				var section = config.GetSection(nameof(ReportCreateSection)) as ReportCreateSection;
				if (section != null)
				{
					DriverGroups.SetSelectedGroups(_viewModel.DriverGroups, section.SelectedGroup);
					_viewModel.SetDrivers();
				}
			}
			catch (ConfigurationErrorsException)
			{
			}
			catch (FileLoadException)
			{
			}
			catch (FileNotFoundException)
			{
			}
		}
	}
}
