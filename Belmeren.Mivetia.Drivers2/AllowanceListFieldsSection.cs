/*
 * Declares a configuration section type that adds no members of its own, so every setting it holds
 * and every helper it offers come from FieldsSection.
 */
using System.Deployment.Application;
using System.Windows;
using System.Windows.Controls;
using Infragistics.Windows.Controls;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Infragistics.Windows.Editors;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Forms2.Criterias;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32.Defines;

namespace Belmeren.Mivetia.Drivers2
{
    public class AllowanceListFieldsSection : FieldsSection
    {
    }
}
