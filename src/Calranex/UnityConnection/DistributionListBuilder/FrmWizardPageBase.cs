/*
 * Provides the base form for wizard pages: a shared button panel, a title label, a logo and a
 * painted gradient header. Prev and Next hide this page and show the linked page at the same
 * position and size. Next asks the overridable OkToProceed check first. Exit and closing both go
 * through GlobalItems.FinalExit. Errors in navigation, painting and layout are swallowed and only
 * break into an attached debugger.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Diagnostics;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	public class FrmWizardPageBase : System.Windows.Forms.Form
	{

		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
			
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmWizardPageBase));
			this.panelSharedButtons = new System.Windows.Forms.Panel();
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FrmWizardPageBase_FormClosed);
			this.Resize += new System.EventHandler(this.FrmWizardPageBase_Resize);
			this.buttonPrevious = new System.Windows.Forms.Button();
			this.buttonPrevious.Click += new System.EventHandler(this.ButtonPrevious_Click);
			this.buttonNext = new System.Windows.Forms.Button();
			this.buttonNext.Click += new System.EventHandler(this.ButtonNext_Click);
			this.buttonHelp = new System.Windows.Forms.Button();
			this.buttonHelp.Click += new System.EventHandler(this.ButtonHelp_Click);
			this.buttonExit = new System.Windows.Forms.Button();
			this.buttonExit.Click += new System.EventHandler(this.ButtonExit_Click);
			this.labelTitle = new System.Windows.Forms.Label();
			this.pictureCalranexLogo = new System.Windows.Forms.PictureBox();
			this.panelSharedButtons.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.pictureCalranexLogo).BeginInit();
			this.SuspendLayout();
			//panelSharedButtons
			this.panelSharedButtons.Anchor = System.Windows.Forms.AnchorStyles.None;
			this.panelSharedButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.panelSharedButtons.Controls.Add(this.buttonPrevious);
			this.panelSharedButtons.Controls.Add(this.buttonNext);
			this.panelSharedButtons.Controls.Add(this.buttonHelp);
			this.panelSharedButtons.Controls.Add(this.buttonExit);
			this.panelSharedButtons.Location = new System.Drawing.Point(-3, 404);
			this.panelSharedButtons.Name = "panelSharedButtons";
			this.panelSharedButtons.Size = new System.Drawing.Size(755, 56);
			this.panelSharedButtons.TabIndex = 4;
			//buttonPrevious
			this.buttonPrevious.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.buttonPrevious.Image = My.Resources.Resources.left_2_arrow_24;
			this.buttonPrevious.ImageAlign = System.Drawing.ContentAlignment.BottomLeft;
			this.buttonPrevious.Location = new System.Drawing.Point(282, 10);
			this.buttonPrevious.Name = "buttonPrevious";
			this.buttonPrevious.Size = new System.Drawing.Size(101, 30);
			this.buttonPrevious.TabIndex = 1;
			this.buttonPrevious.Text = " &Prev";
			this.buttonPrevious.UseVisualStyleBackColor = true;
			//buttonNext
			this.buttonNext.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.buttonNext.Image = My.Resources.Resources.arrow_24;
			this.buttonNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonNext.Location = new System.Drawing.Point(389, 10);
			this.buttonNext.Name = "buttonNext";
			this.buttonNext.Size = new System.Drawing.Size(101, 30);
			this.buttonNext.TabIndex = 2;
			this.buttonNext.Text = "&Next";
			this.buttonNext.UseVisualStyleBackColor = true;
			//buttonHelp
			this.buttonHelp.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.buttonHelp.Image = My.Resources.Resources.help_24;
			this.buttonHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonHelp.Location = new System.Drawing.Point(533, 10);
			this.buttonHelp.Name = "buttonHelp";
			this.buttonHelp.Size = new System.Drawing.Size(101, 30);
			this.buttonHelp.TabIndex = 3;
			this.buttonHelp.Text = "&Help";
			this.buttonHelp.UseVisualStyleBackColor = true;
			//buttonExit
			this.buttonExit.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.buttonExit.Image = My.Resources.Resources.door_back_24;
			this.buttonExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonExit.Location = new System.Drawing.Point(640, 10);
			this.buttonExit.Name = "buttonExit";
			this.buttonExit.Size = new System.Drawing.Size(101, 30);
			this.buttonExit.TabIndex = 4;
			this.buttonExit.Text = "E&xit";
			this.buttonExit.UseVisualStyleBackColor = true;
			//labelTitle
			this.labelTitle.AutoSize = true;
			this.labelTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
			this.labelTitle.Location = new System.Drawing.Point(14, 61);
			this.labelTitle.Name = "labelTitle";
			this.labelTitle.Size = new System.Drawing.Size(104, 24);
			this.labelTitle.TabIndex = 6;
			this.labelTitle.Text = "Page Title";
			//pictureCalranexLogo
			this.pictureCalranexLogo.Anchor = AnchorStyles.None;
			this.pictureCalranexLogo.Image = My.Resources.Resources.Calranex_Logo;
			this.pictureCalranexLogo.Location = new System.Drawing.Point(660, 0);
			this.pictureCalranexLogo.Name = "pictureCalranexLogo";
			this.pictureCalranexLogo.Size = new System.Drawing.Size(92, 52);
			this.pictureCalranexLogo.TabIndex = 7;
			this.pictureCalranexLogo.TabStop = false;
			//FrmWizardPageBase
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(750, 457);
			this.Controls.Add(this.pictureCalranexLogo);
			this.Controls.Add(this.labelTitle);
			this.Controls.Add(this.panelSharedButtons);
			this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			this.MinimumSize = new System.Drawing.Size(660, 440);
			this.Name = "FrmWizardPageBase";
			this.Text = "Unity Connection Distribution List Builder";
			this.panelSharedButtons.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)this.pictureCalranexLogo).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.Container components = null;
		internal Panel panelSharedButtons;
		internal Button buttonPrevious;
		internal Button buttonNext;
		internal Button buttonHelp;
		internal Button buttonExit;
		internal Label labelTitle;
		internal PictureBox pictureCalranexLogo;





		/// <summary>
		/// Set from outside the class. The Next and Prev handlers show these pages in place of this
		/// one.
		/// </summary>
		public Form FormNext;
		public Form FormPrev;

		public FrmWizardPageBase()
		{

			//This call is required by the Windows Form Designer.
			InitializeComponent();

		}

		// **** A lot of our shared button stuff is located in here...

		public void ButtonPrevious_Click(object sender, System.EventArgs e)
		{

			Hide();
			try
			{
				FormPrev.Show();
				// Copying this page's bounds makes the wizard look like it stays in one window.
				FormPrev.Left = Left;
				FormPrev.Top = Top;
				FormPrev.Width = Width;
				FormPrev.Height = Height;
			}
			catch
			{
				if (Debugger.IsAttached)
					Debugger.Break();
			}

		}
		public void ButtonNext_Click(object sender, System.EventArgs e)
		{
			try
			{

				// Subclasses override OkToProceed to check their input. A false result leaves this
				// page showing.
				if (OkToProceed() == false)
				{
					return;
				}

				Hide();
				FormNext.Show();

				FormNext.Top = Top;
				FormNext.Left = Left;
				FormNext.Width = Width;
				FormNext.Height = Height;
			}
			catch
			{
				if (Debugger.IsAttached)
					Debugger.Break();
			}

		}
		public void ButtonExit_Click(object sender, System.EventArgs e)
		{
			// Exit passes true, while the FormClosed handler passes false.
			GlobalItems.FinalExit(true);
		}

		private void DrawGradient(Graphics g, Color color1, Color color2, LinearGradientMode mode)
		{

			// The band spans Width minus 94 pixels, which leaves room for the 92-pixel logo. For
			// example, a Width of 750 gives a band 656 wide and 52 high.
			using (LinearGradientBrush lBrush = new LinearGradientBrush(new RectangleF(0, 0, Width - 94, 53), color1, color2, mode))
			{
				try
				{
					g.FillRectangle(lBrush, new RectangleF(0, 0, Width - 94, 52));
				}
				catch
				{
					if (Debugger.IsAttached)
						Debugger.Break();
				}
			}

		}

		protected override void OnPaint(PaintEventArgs pe)
		{
			base.OnPaint(pe);
			DrawGradient(pe.Graphics, Color.RoyalBlue, Color.White, LinearGradientMode.Horizontal);
		}

		public void ButtonHelp_Click(object sender, System.EventArgs e)
		{
			GlobalItems.OpenHelpFile();
		}

		public virtual bool OkToProceed()
		{

			return true;
		}

		public void FrmWizardPageBase_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
			GlobalItems.FinalExit(false);
		}

		public void FrmWizardPageBase_Resize(object sender, System.EventArgs e)
		{

			try
			{
				panelSharedButtons.Left = -2;
				panelSharedButtons.Width = Width + 7;
				panelSharedButtons.Height = 56;
				// This keeps the panel pinned 4 pixels past the client bottom: a client height of
				// 457 gives a Top of 457 - 56 + 4 = 405.
				panelSharedButtons.Top = ClientSize.Height - panelSharedButtons.Height + 4;
				pictureCalranexLogo.Top = 0;
				// This right-aligns the logo 9 pixels inside the outer form width.
				pictureCalranexLogo.Left = Size.Width - pictureCalranexLogo.Size.Width - 9;
			}
			catch
			{
				if (Debugger.IsAttached)
					Debugger.Break();
			}

		}
	}
}
