// A small stand-in replacement for the Infragistics WinForms controls, written for this project,
// built on WinForms controls. This file holds the grid's layout objects (DisplayLayout, its
// band, Override and GroupByBox settings) and the enums the designers set.
using System;
using System.Collections.Generic;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>ExtendLastColumn makes the last visible column fill the grid's width.</summary>
    public enum AutoFitStyle { None = 0, ExtendLastColumn }

    // Designer-only enums: the values the designers set. They are stored, not acted on.
    public enum AllowAddNew { Default = 0, No }

    public enum AllowColMoving { Default = 0, NotAllowed }

    public enum AllowColSizing { Default = 0, Free, Synchronized }

    public enum AllowRowSummaries { Default = 0, False }

    public enum CellClickAction { Default = 0, EditAndSelectText, CellSelect }

    public enum ColumnSizingArea { Default = 0, EntireColumn, HeadersOnly }

    public enum HeaderClickAction { Default = 0, SortMulti, SortSingle }

    public enum MergedCellStyle { Default = 0, Always, OnlyWhenSorted }

    public enum RowSizing { Default = 0, Fixed }

    public enum SelectType { Default = 0, None, Single }

    public enum SupportDataErrorInfo { Default = 0, None, RowsOnly }

    public enum ScrollBounds { Default = 0, ScrollToFill, ScrollToLastItem }

    public enum ScrollStyle { Default = 0, Immediate }

    /// <summary>The grid's DisplayLayout: its one band, AutoFitStyle and designer settings.</summary>
    public class UltraGridLayout
    {
        private readonly UltraGrid grid;
        private AutoFitStyle autoFitStyle;

        internal UltraGridLayout(UltraGrid grid)
        {
            this.grid = grid;
            Bands = new BandsCollection(new UltraGridBand(grid));
            BandsSerializer = new BandsSerializer();
            GroupByBox = new GroupByBox();
            Override = new UltraGridOverride();
        }

        public BandsCollection Bands { get; private set; }

        public AutoFitStyle AutoFitStyle
        {
            get { return autoFitStyle; }
            set
            {
                autoFitStyle = value;
                grid.OnColumnsChanged();
            }
        }

        // Designer-only settings.
        public Appearance Appearance { get; set; }

        public BandsSerializer BandsSerializer { get; private set; }

        public UIElementBorderStyle BorderStyle { get; set; }

        public Appearance CaptionAppearance { get; set; }

        public DefaultableBoolean CaptionVisible { get; set; }

        public GroupByBox GroupByBox { get; private set; }

        public int MaxColScrollRegions { get; set; }

        public int MaxRowScrollRegions { get; set; }

        public UltraGridOverride Override { get; private set; }

        public ScrollBounds ScrollBounds { get; set; }

        public ScrollStyle ScrollStyle { get; set; }
    }

    /// <summary>The grid's bands. This grid has exactly one band, Bands[0].</summary>
    public class BandsCollection
    {
        private readonly UltraGridBand band;

        internal BandsCollection(UltraGridBand band)
        {
            this.band = band;
        }

        public UltraGridBand this[int index]
        {
            get
            {
                if (index != 0)
                    throw new ArgumentOutOfRangeException(nameof(index), "This grid has only band 0.");
                return band;
            }
        }
    }

    /// <summary>
    /// Receives the band the designer builds. The grid's band is made from its data source,
    /// so the bands added here are only kept.
    /// </summary>
    public class BandsSerializer
    {
        private readonly List<UltraGridBand> bands = new List<UltraGridBand>();

        internal BandsSerializer()
        {
        }

        public void Add(UltraGridBand band)
        {
            bands.Add(band);
        }
    }

    /// <summary>A band: the grid's columns and the columns its rows are sorted by.</summary>
    public class UltraGridBand
    {
        /// <summary>A band as the designer creates it (kept by BandsSerializer only).</summary>
        public UltraGridBand(string key, int parentIndex) : this((UltraGrid)null)
        {
        }

        internal UltraGridBand(UltraGrid grid)
        {
            Grid = grid;
            Columns = new ColumnsCollection(this);
            SortedColumns = new SortedColumnsCollection(this);
            Header = new BandHeader();
        }

        internal UltraGrid Grid { get; private set; }

        public ColumnsCollection Columns { get; private set; }

        public SortedColumnsCollection SortedColumns { get; private set; }

        public BandHeader Header { get; private set; }
    }

    /// <summary>A band's header (designer settings only).</summary>
    public class BandHeader
    {
        internal BandHeader()
        {
        }

        public Appearance Appearance { get; set; }
    }

    /// <summary>The group-by box's designer settings.</summary>
    public class GroupByBox
    {
        internal GroupByBox()
        {
        }

        public Appearance Appearance { get; set; }

        public Appearance BandLabelAppearance { get; set; }

        public UIElementBorderStyle BorderStyle { get; set; }

        public Appearance PromptAppearance { get; set; }
    }

    /// <summary>Designer settings for the whole grid. They are stored, not acted on.</summary>
    public class UltraGridOverride
    {
        internal UltraGridOverride()
        {
        }

        public Appearance ActiveCellAppearance { get; set; }

        public Appearance ActiveRowAppearance { get; set; }

        public AllowAddNew AllowAddNew { get; set; }

        public AllowColMoving AllowColMoving { get; set; }

        public AllowColSizing AllowColSizing { get; set; }

        public DefaultableBoolean AllowDelete { get; set; }

        public DefaultableBoolean AllowRowFiltering { get; set; }

        public AllowRowSummaries AllowRowSummaries { get; set; }

        public DefaultableBoolean AllowUpdate { get; set; }

        public UIElementBorderStyle BorderStyleCell { get; set; }

        public UIElementBorderStyle BorderStyleRow { get; set; }

        public Appearance CardAreaAppearance { get; set; }

        public Appearance CellAppearance { get; set; }

        public CellClickAction CellClickAction { get; set; }

        public int CellPadding { get; set; }

        public ColumnSizingArea ColumnSizingArea { get; set; }

        public Appearance GroupByRowAppearance { get; set; }

        public Appearance HeaderAppearance { get; set; }

        public HeaderClickAction HeaderClickAction { get; set; }

        public HeaderStyle HeaderStyle { get; set; }

        public MergedCellStyle MergedCellStyle { get; set; }

        public Appearance RowAppearance { get; set; }

        public DefaultableBoolean RowSelectors { get; set; }

        public RowSizing RowSizing { get; set; }

        public SelectType SelectTypeCell { get; set; }

        public SelectType SelectTypeCol { get; set; }

        public SelectType SelectTypeRow { get; set; }

        public SupportDataErrorInfo SupportDataErrorInfo { get; set; }

        public Appearance TemplateAddRowAppearance { get; set; }
    }
}
