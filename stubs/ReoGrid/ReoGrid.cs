// Stand-in for the ReoGrid spreadsheet control (unvell.ReoGrid), which no package registry serves.
// Only the members that iMinilog's FRMGraph calls: a read-only sheet of cells shown in a
// DataGridView, with column and row headers, cell text, tags, bold and centred styles, and Copy
// of the selected cells to the clipboard.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace unvell.ReoGrid
{
	public enum WorkbookSettings { View_ShowSheetTabControl, View_ShowScrolls, View_ShowHorScroll, View_ShowVerScroll }
	public enum WorksheetSettings { Edit_Readonly, View_ShowHeaders }
	public enum ReoGridHorAlign { General, Left, Center, Right }

	/// <summary>The control: one worksheet shown as a grid.</summary>
	public class ReoGridControl : DataGridView
	{
		public ReoGridControl()
		{
			AllowUserToAddRows = false;
			AllowUserToDeleteRows = false;
			AllowUserToResizeRows = false;
			RowHeadersWidth = 60;
			CurrentWorksheet = new Worksheet(this);
		}

		public Worksheet CurrentWorksheet { get; private set; }
		public ContextMenuStrip ColumnHeaderContextMenuStrip { get; set; }
		public ContextMenuStrip LeadHeaderContextMenuStrip { get; set; }
		public ContextMenuStrip RowHeaderContextMenuStrip { get; set; }
		public ContextMenuStrip SheetTabContextMenuStrip { get; set; }
		public object Script { get; set; }
		public int SheetTabControlWidth { get; set; }

		/// <summary>
		/// View_ShowSheetTabControl matches no case, so this stub changes nothing for it, unlike
		/// ReoGrid, which shows or hides the sheet tab bar.
		/// </summary>
		public void SetSettings(WorkbookSettings setting, bool value)
		{
			switch (setting)
			{
				case WorkbookSettings.View_ShowScrolls:
					ScrollBars = value ? ScrollBars.Both : ScrollBars.None;
					break;
				case WorkbookSettings.View_ShowHorScroll:
					ScrollBars = value ? ScrollBars | ScrollBars.Horizontal : ScrollBars & ~ScrollBars.Horizontal;
					break;
				case WorkbookSettings.View_ShowVerScroll:
					ScrollBars = value ? ScrollBars | ScrollBars.Vertical : ScrollBars & ~ScrollBars.Vertical;
					break;
			}
		}
	}

	public class Worksheet
	{
		private readonly DataGridView grid;

		internal Worksheet(DataGridView grid)
		{
			this.grid = grid;
			Cells = new CellCollection(grid);
			ColumnHeaders = new ColumnHeaderCollection(grid);
			RowHeaders = new RowHeaderCollection(grid);
		}

		public CellCollection Cells { get; private set; }
		public ColumnHeaderCollection ColumnHeaders { get; private set; }
		public RowHeaderCollection RowHeaders { get; private set; }
		public int Rows { get { return grid.RowCount; } }
		public int Columns { get { return grid.ColumnCount; } }

		public void SetSettings(WorksheetSettings setting, bool value)
		{
			if (setting == WorksheetSettings.Edit_Readonly) grid.ReadOnly = value;
			else grid.ColumnHeadersVisible = grid.RowHeadersVisible = value;
		}

		public void SetCols(int count)
		{
			while (grid.ColumnCount < count)
				grid.Columns.Add(new DataGridViewTextBoxColumn { SortMode = DataGridViewColumnSortMode.NotSortable, HeaderText = ColumnName(grid.ColumnCount) });
			while (grid.ColumnCount > count) grid.Columns.RemoveAt(grid.ColumnCount - 1);
		}

		/// <summary>
		/// This stub leaves the row count unchanged while there are no columns, unlike ReoGrid,
		/// where the row count does not depend on the columns, so SetCols must come first here.
		/// </summary>
		public void SetRows(int count)
		{
			if (grid.ColumnCount > 0) grid.RowCount = count;
		}

		public object this[int row, int col]
		{
			get { return grid.Rows[row].Cells[col].Value; }
			set { grid.Rows[row].Cells[col].Value = value; }
		}

		/// <summary>A cell by its address, such as "A1" (column letters, then the row number).</summary>
		public object this[string address]
		{
			get { int r, c; Parse(address, out r, out c); return this[r, c]; }
			set { int r, c; Parse(address, out r, out c); this[r, c] = value; }
		}

		/// <summary>Puts the selected cells on the clipboard as tab-separated text.</summary>
		public void Copy()
		{
			DataObject data = grid.GetClipboardContent();
			if (data != null) Clipboard.SetDataObject(data, true);
		}

		private static string ColumnName(int index)
		{
			string name = "";
			for (index++; index > 0; index = (index - 1) / 26)
				name = (char)('A' + (index - 1) % 26) + name;
			return name;
		}

		private static void Parse(string address, out int row, out int col)
		{
			int i = 0;
			col = 0;
			while (i < address.Length && char.IsLetter(address[i]))
				col = col * 26 + (char.ToUpperInvariant(address[i++]) - 'A' + 1);
			col -= 1;
			row = int.Parse(address.Substring(i)) - 1;
		}
	}

	public class CellCollection
	{
		private readonly DataGridView grid;
		internal CellCollection(DataGridView grid) { this.grid = grid; }
		public Cell this[int row, int col] { get { return new Cell(grid.Rows[row].Cells[col]); } }
	}

	public class Cell
	{
		private readonly DataGridViewCell cell;
		internal Cell(DataGridViewCell cell) { this.cell = cell; Style = new CellStyle(cell); }

		public object Data { get { return cell.Value; } set { cell.Value = value; } }
		public string DisplayText { get { return cell.Value == null ? "" : Convert.ToString(cell.FormattedValue); } }
		public object Tag { get { return cell.Tag; } set { cell.Tag = value; } }
		public bool IsReadOnly { get { return cell.ReadOnly; } set { cell.ReadOnly = value; } }
		/// <summary>
		/// This stub only stores the format flag and never uses it to format how the cell's value
		/// is shown, unlike ReoGrid, which formats the cell's data by it.
		/// </summary>
		public global::unvell.ReoGrid.DataFormat.CellDataFormatFlag DataFormat { get; set; }
		public CellStyle Style { get; private set; }
	}

	public class CellStyle
	{
		private readonly DataGridViewCell cell;
		internal CellStyle(DataGridViewCell cell) { this.cell = cell; }

		public bool Bold
		{
			get { return cell.InheritedStyle.Font.Bold; }
			set { Font f = cell.InheritedStyle.Font; cell.Style.Font = new Font(f, value ? f.Style | FontStyle.Bold : f.Style & ~FontStyle.Bold); }
		}

		public ReoGridHorAlign HAlign
		{
			get { return cell.Style.Alignment == DataGridViewContentAlignment.MiddleCenter ? ReoGridHorAlign.Center : cell.Style.Alignment == DataGridViewContentAlignment.MiddleRight ? ReoGridHorAlign.Right : ReoGridHorAlign.Left; }
			// This stub writes General as left alignment, so the getter then returns Left, unlike
			// ReoGrid, which keeps General as a setting of its own.
			set { cell.Style.Alignment = value == ReoGridHorAlign.Center ? DataGridViewContentAlignment.MiddleCenter : value == ReoGridHorAlign.Right ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft; }
		}
	}

	public class ColumnHeaderCollection
	{
		private readonly DataGridView grid;
		internal ColumnHeaderCollection(DataGridView grid) { this.grid = grid; }
		public ColumnHeader this[int index] { get { return new ColumnHeader(grid.Columns[index]); } }
	}

	public class ColumnHeader
	{
		private readonly DataGridViewColumn column;
		internal ColumnHeader(DataGridViewColumn column) { this.column = column; }

		public string Text { get { return column.HeaderText; } set { column.HeaderText = value; } }
		public int WidthInPixel { get { return column.Width; } set { column.Width = value; } }
		public bool IsAutoWidth
		{
			get { return column.AutoSizeMode == DataGridViewAutoSizeColumnMode.AllCells; }
			set { column.AutoSizeMode = value ? DataGridViewAutoSizeColumnMode.AllCells : DataGridViewAutoSizeColumnMode.None; }
		}
	}

	public class RowHeaderCollection
	{
		private readonly DataGridView grid;
		internal RowHeaderCollection(DataGridView grid) { this.grid = grid; }
		public RowHeader this[int index] { get { return new RowHeader(grid.Rows[index]); } }
	}

	public class RowHeader
	{
		private readonly DataGridViewRow row;
		internal RowHeader(DataGridViewRow row) { this.row = row; }
		public string Text { get { return Convert.ToString(row.HeaderCell.Value); } set { row.HeaderCell.Value = value; } }
	}
}

namespace unvell.ReoGrid.DataFormat
{
	public enum CellDataFormatFlag { General, Number, Text, DateTime, Percent, Currency }
}
