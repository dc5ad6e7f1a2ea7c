// Stand-in for the multi-row grid's event arguments and cell position: only the members the program reads.
using System;
using System.Windows.Forms;

namespace GrapeCity.Win.MultiRow
{
	/// <summary>Where a cell is: row index and cell index in the row.</summary>
	public struct CellPosition
	{
		public CellPosition (int rowIndex, int cellIndex)
		{
			RowIndex = rowIndex;
			CellIndex = cellIndex;
		}

		public int RowIndex { get; }

		public int CellIndex { get; }
	}

	/// <summary>A cell event: the row and cell it is about.</summary>
	public class CellEventArgs : EventArgs
	{
		public CellEventArgs (int rowIndex, int cellIndex, string cellName)
		{
			RowIndex = rowIndex;
			CellIndex = cellIndex;
			CellName = cellName;
		}

		public int RowIndex { get; }

		public int CellIndex { get; }

		public string CellName { get; }
	}

	/// <summary>A cell about to be shown; the handler may replace Value.</summary>
	public class CellFormattingEventArgs : CellEventArgs
	{
		public CellFormattingEventArgs (int rowIndex, int cellIndex, string cellName, object value)
			: base (rowIndex, cellIndex, cellName)
		{
			Value = value;
		}

		public object Value { get; set; }
	}

	/// <summary>A mouse event on a cell.</summary>
	public class CellMouseEventArgs : CellEventArgs
	{
		public CellMouseEventArgs (int rowIndex, int cellIndex, string cellName, MouseEventArgs mouse)
			: base (rowIndex, cellIndex, cellName)
		{
			Button = mouse.Button;
			Location = mouse.Location;
		}

		public MouseButtons Button { get; }

		public System.Drawing.Point Location { get; }
	}

	/// <summary>The text or check being edited in a cell changed.</summary>
	public class CellEditedFormattedValueChangedEventArgs : CellEventArgs
	{
		public CellEditedFormattedValueChangedEventArgs (int rowIndex, int cellIndex, string cellName)
			: base (rowIndex, cellIndex, cellName)
		{
		}
	}

	/// <summary>Rows were added at RowIndex.</summary>
	public class RowsAddedEventArgs : EventArgs
	{
		public RowsAddedEventArgs (int rowIndex, int rowCount)
		{
			RowIndex = rowIndex;
			RowCount = rowCount;
		}

		public int RowIndex { get; }

		public int RowCount { get; }
	}

	/// <summary>Rows were removed from RowIndex.</summary>
	public class RowsRemovedEventArgs : EventArgs
	{
		public RowsRemovedEventArgs (int rowIndex, int rowCount)
		{
			RowIndex = rowIndex;
			RowCount = rowCount;
		}

		public int RowIndex { get; }

		public int RowCount { get; }
	}
}
