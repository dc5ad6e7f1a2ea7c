/*
 * Window that hosts an Infragistics report preview control, exposes it through Preview for callers
 * to fill, and clears any overridden mouse cursor once its content renders.
 */
using System;
using System.Windows;
using Infragistics.Windows.Reporting;
using System.Windows.Input;

namespace Belmeren.Mivetia.Reports
{
    public partial class PreviewWindow
    {
        public PreviewWindow(string title)
        {
            InitializeComponent();

            Title = title;
        }

        public XamReportPreview Preview
        {
            get
            {
                return reportPreview;
            }
        }

        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);

            // Null hands the cursor back to the elements, which removes a wait cursor a caller may
            // have set.
            Mouse.OverrideCursor = null;
        }
    }
}
