using CustomNotes.My;
namespace CustomNotes
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class Form1 : System.Windows.Forms.Form
    {
        [global::System.Diagnostics.DebuggerNonUserCode()]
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

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Button _btnCancel;

        private System.Windows.Forms.Button _btnPlace;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            chkListNotes = new System.Windows.Forms.CheckedListBox();
            btnCancel = new System.Windows.Forms.Button();
            btnPlace = new System.Windows.Forms.Button();
            chkAddNumbers = new System.Windows.Forms.CheckBox();
            SuspendLayout();
            // 
            // chkListNotes
            // 
            chkListNotes.CheckOnClick = true;
            chkListNotes.FormattingEnabled = true;
            chkListNotes.Location = new System.Drawing.Point(12, 12);
            chkListNotes.Name = "chkListNotes";
            chkListNotes.Size = new System.Drawing.Size(271, 229);
            chkListNotes.TabIndex = 0;
            // 
            // btnCancel
            // 
            btnCancel.Location = new System.Drawing.Point(208, 262);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(75, 23);
            btnCancel.TabIndex = 1;
            btnCancel.Text = "Cancel";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnPlace
            // 
            btnPlace.Location = new System.Drawing.Point(127, 262);
            btnPlace.Name = "btnPlace";
            btnPlace.Size = new System.Drawing.Size(75, 23);
            btnPlace.TabIndex = 2;
            btnPlace.Text = "Place";
            btnPlace.UseVisualStyleBackColor = true;
            // 
            // chkAddNumbers
            // 
            chkAddNumbers.AutoSize = true;
            chkAddNumbers.Checked = true;
            chkAddNumbers.CheckState = System.Windows.Forms.CheckState.Checked;
            chkAddNumbers.Location = new System.Drawing.Point(12, 247);
            chkAddNumbers.Name = "chkAddNumbers";
            chkAddNumbers.Size = new System.Drawing.Size(90, 17);
            chkAddNumbers.TabIndex = 3;
            chkAddNumbers.Text = "Add Numbers";
            chkAddNumbers.UseVisualStyleBackColor = true;
            // 
            // Form1
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(295, 293);
            Controls.Add(chkAddNumbers);
            Controls.Add(btnPlace);
            Controls.Add(btnCancel);
            Controls.Add(chkListNotes);
            Name = "Form1";
            Text = "Add Notes";
            TopMost = true;
            ResumeLayout(false);
            PerformLayout();
        }

        internal virtual System.Windows.Forms.CheckedListBox chkListNotes { get; set; }

        internal virtual System.Windows.Forms.Button btnCancel
        {
            get
            {
                return _btnCancel;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler handler = btnCancel_Click;
                if (_btnCancel != null)
                {
                    _btnCancel.Click -= handler;
                }

                _btnCancel = value;
                if (_btnCancel != null)
                {
                    _btnCancel.Click += handler;
                }
            }
        }

        internal virtual System.Windows.Forms.Button btnPlace
        {
            get
            {
                return _btnPlace;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler handler = btnPlace_Click;
                if (_btnPlace != null)
                {
                    _btnPlace.Click -= handler;
                }

                _btnPlace = value;
                if (_btnPlace != null)
                {
                    _btnPlace.Click += handler;
                }
            }
        }

        internal virtual System.Windows.Forms.CheckBox chkAddNumbers { get; set; }
    }
}
