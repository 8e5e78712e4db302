// A small stand-in replacement for the Infragistics WinForms controls, written for this project,
// built on WinForms controls. UltraTabControl here is drawn in the wizard style only: no tab
// headers, just the selected tab's page, docked to fill the control.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Tab control styles. Every style is shown as the wizard style (8): pages without headers.</summary>
    public enum UltraTabControlStyle
    {
        Default = 0,
        Wizard = 8
    }

    /// <summary>
    /// Holds UltraTabPageControl pages (added to Controls) and UltraTab entries (in Tabs) that
    /// point at them. Only the page of SelectedTab is visible; it fills the control.
    /// </summary>
    public class UltraTabControl : Control, ISupportInitialize
    {
        private UltraTab selectedTab;

        public UltraTabControl()
        {
            Tabs = new UltraTabsCollection(this);
        }

        public UltraTabsCollection Tabs { get; private set; }

        /// <summary>The page for controls shared by all tabs. It is kept hidden here.</summary>
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }

        public UltraTabControlStyle Style { get; set; }

        /// <summary>The tab whose page is shown; one of Tabs, or null for none.</summary>
        public UltraTab SelectedTab
        {
            get { return selectedTab; }
            set
            {
                if (value != null && value.Owner != this)
                    throw new ArgumentException("The tab does not belong to this tab control.", nameof(value));
                selectedTab = value;
                UpdatePages();
            }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            UpdatePages();
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            UpdatePages();
        }

        internal void OnTabsAdded()
        {
            if (selectedTab == null && Tabs.Count > 0)
                selectedTab = Tabs[0];
            UpdatePages();
        }

        internal void UpdatePages()
        {
            UltraTabPageControl shown = selectedTab != null ? selectedTab.TabPage : null;
            foreach (Control c in Controls)
            {
                if (!(c is UltraTabPageControl) && !(c is UltraTabSharedControlsPage))
                    continue;
                c.Dock = DockStyle.Fill;
                bool visible = c == shown;
                c.Visible = visible;
                if (visible)
                    c.BringToFront();
            }
        }
    }

    /// <summary>The tabs of an UltraTabControl, in order.</summary>
    public class UltraTabsCollection
    {
        private readonly UltraTabControl owner;
        private readonly List<UltraTab> items = new List<UltraTab>();

        internal UltraTabsCollection(UltraTabControl owner)
        {
            this.owner = owner;
        }

        public int Count
        {
            get { return items.Count; }
        }

        public UltraTab this[int index]
        {
            get { return items[index]; }
        }

        public void AddRange(UltraTab[] tabs)
        {
            if (tabs == null)
                throw new ArgumentNullException(nameof(tabs));
            foreach (UltraTab tab in tabs)
            {
                if (tab.Owner != null)
                    throw new ArgumentException("The tab already belongs to a tab control.", nameof(tabs));
                tab.Owner = owner;
                items.Add(tab);
            }
            owner.OnTabsAdded();
        }

        internal int IndexOf(UltraTab tab)
        {
            return items.IndexOf(tab);
        }
    }

    /// <summary>One tab: its text and the page it shows.</summary>
    public class UltraTab
    {
        private UltraTabPageControl tabPage;

        public UltraTab()
        {
        }

        internal UltraTabControl Owner { get; set; }

        public UltraTabPageControl TabPage
        {
            get { return tabPage; }
            set
            {
                tabPage = value;
                if (Owner != null)
                    Owner.UpdatePages();
            }
        }

        public string Text { get; set; }

        /// <summary>The tab's position in its control's Tabs, or -1 when it is in none.</summary>
        public int Index
        {
            get { return Owner == null ? -1 : Owner.Tabs.IndexOf(this); }
        }
    }

    /// <summary>A tab's page: a plain container for the tab's controls.</summary>
    public class UltraTabPageControl : Panel
    {
    }

    /// <summary>The page for controls shared by all tabs: a plain container, kept hidden.</summary>
    public class UltraTabSharedControlsPage : Panel
    {
    }
}
