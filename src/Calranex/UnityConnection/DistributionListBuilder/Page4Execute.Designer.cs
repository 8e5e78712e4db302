using System;
using System.Drawing;
using System.Windows.Forms;

namespace Calranex.UnityConnection.DistributionListBuilder
{
    public partial class Page4Execute : FrmWizardPageBase
    {
        public Page4Execute()
        {
            InitializeComponent();
            if (_defaultInstance == null)
                _defaultInstance = this;
        }


        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.Container components;

        internal System.Windows.Forms.Button buttonGO;
        internal ProgressBar ProgressBar1;

        internal RichTextBox textProgress;

        private static Page4Execute _defaultInstance;
        internal Label Label1;

        public static Page4Execute Default
        {
            get
            {
                if (_defaultInstance == null)
                {
                    _defaultInstance = new Page4Execute();
                    _defaultInstance.FormClosed += DefaultInstance_FormClosed;
                }

                return _defaultInstance;
            }
        }
        private static void DefaultInstance_FormClosed(object sender, FormClosedEventArgs e)
        {
            _defaultInstance = null;
        }

        public bool ReloadData { get; set; }

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.buttonGO = new System.Windows.Forms.Button();
            this.buttonGO.Click += new System.EventHandler(this.ButtonGo_Click);
            this.Activated += new System.EventHandler(this.Page4_Execute_Activated);
            this.Load += new System.EventHandler(this.Page4_Execute_Load);
            this.Shown += new System.EventHandler(this.Page4_Execute_Shown);
            this.ProgressBar1 = new System.Windows.Forms.ProgressBar();
            this.textProgress = new System.Windows.Forms.RichTextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // buttonGO
            // 
            this.buttonGO.Image =My.Resources.Resources.go_24;
            this.buttonGO.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonGO.Location = new System.Drawing.Point(18, 98);
            this.buttonGO.Name = "buttonGO";
            this.buttonGO.Size = new System.Drawing.Size(100, 30);
            this.buttonGO.TabIndex = 15;
            this.buttonGO.Text = "&Go";
            // 
            // ProgressBar1
            // 
            this.ProgressBar1.Anchor = (System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right));
            this.ProgressBar1.Location = new System.Drawing.Point(12, 381);
            this.ProgressBar1.Name = "ProgressBar1";
            this.ProgressBar1.Size = new System.Drawing.Size(732, 20);
            this.ProgressBar1.TabIndex = 16;
            // 
            // textProgress
            // 
            this.textProgress.Anchor = (System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right));
            this.textProgress.DetectUrls = false;
            this.textProgress.HideSelection = false;
            this.textProgress.Location = new System.Drawing.Point(12, 158);
            this.textProgress.Name = "textProgress";
            this.textProgress.Size = new System.Drawing.Size(732, 217);
            this.textProgress.TabIndex = 17;
            this.textProgress.Text = "";
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(17, 140);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(51, 13);
            this.Label1.TabIndex = 18;
            this.Label1.Text = "Progress:";
            // 
            // Page4Execute
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.ClientSize = new System.Drawing.Size(756, 466);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.textProgress);
            this.Controls.Add(this.ProgressBar1);
            this.Controls.Add(this.buttonGO);
            this.Name = "Page4Execute";
            this.Controls.SetChildIndex(this.buttonGO, 0);
            this.Controls.SetChildIndex(this.ProgressBar1, 0);
            this.Controls.SetChildIndex(this.textProgress, 0);
            this.Controls.SetChildIndex(this.Label1, 0);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
