// Stand-in for the map figure ActiveX control: keeps the figures the program adds; draws nothing.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using AMFIGV20Lib;

namespace AxAMFIGV20Lib
{
    /// <summary>
    /// Figure layer of the map. The map view takes it as a link layer through <see cref="GetOcx"/>.
    /// </summary>
    public class AxAMFIGV20 : Control, ISupportInitialize
    {
        private readonly List<FigPolyline> _figures = new List<FigPolyline>();

        /// <summary>Whether the layer's figures are shown on the map.</summary>
        public bool InMapVisible { get; set; }

        /// <summary>Saved state of the control from the designer's resources.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// Adds a figure to the layer.
        /// </summary>
        public void AddFigure(FigPolyline figure)
        {
            _figures.Add(figure);
        }

        public void BeginInit()
        {
        }

        /// <summary>
        /// Removes every figure and hides the layer.
        /// </summary>
        public void ClearFigure()
        {
            _figures.Clear();
            InMapVisible = false;
        }

        public void EndInit()
        {
        }

        /// <summary>
        /// The object the map view registers as a layer: the control itself.
        /// </summary>
        public object GetOcx()
        {
            return this;
        }
    }
}
