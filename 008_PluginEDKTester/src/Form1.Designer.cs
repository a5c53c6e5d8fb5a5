#pragma warning disable 1591

namespace Plugin_EDKTester
{
    public partial class Form1
    {
        #region "Vom Windows Form Designer generierter Code"

        private System.ComponentModel.IContainer components;
        private DB_Connection cdb;

        public Form1()
        {
            Load += Form1_Load;
            cdb = new DB_Connection();
            InitializeComponent();
        }

        // Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        [System.Diagnostics.DebuggerNonUserCode()]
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

        // Für den Windows Form-Designer ist die folgende Prozedur erforderlich
        // Kann mit dem Windows Form-Designer modifiziert werden.
        // Verwenden Sie nicht den Code-Editor zur Bearbeitung.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            TextBox3 = new System.Windows.Forms.TextBox();
            TextBox2 = new System.Windows.Forms.TextBox();
            Label3 = new System.Windows.Forms.Label();
            Label2 = new System.Windows.Forms.Label();
            TextBox1 = new System.Windows.Forms.TextBox();
            ListBox2 = new System.Windows.Forms.ListBox();
            Button2 = new System.Windows.Forms.Button();
            Label1 = new System.Windows.Forms.Label();
            ListBox1 = new System.Windows.Forms.ListBox();
            Button1 = new System.Windows.Forms.Button();
            RadioButton2 = new System.Windows.Forms.RadioButton();
            RadioButton1 = new System.Windows.Forms.RadioButton();
            OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            Label4 = new System.Windows.Forms.Label();
            txtedkdatei = new System.Windows.Forms.TextBox();
            Button3 = new System.Windows.Forms.Button();
            SuspendLayout();
            // 
            // TextBox3
            // 
            TextBox3.Location = new System.Drawing.Point(320, 121);
            TextBox3.Margin = new System.Windows.Forms.Padding(2);
            TextBox3.Name = "TextBox3";
            TextBox3.Size = new System.Drawing.Size(76, 20);
            TextBox3.TabIndex = 24;
            // 
            // TextBox2
            // 
            TextBox2.Location = new System.Drawing.Point(320, 98);
            TextBox2.Margin = new System.Windows.Forms.Padding(2);
            TextBox2.Name = "TextBox2";
            TextBox2.Size = new System.Drawing.Size(76, 20);
            TextBox2.TabIndex = 23;
            // 
            // Label3
            // 
            Label3.AutoSize = true;
            Label3.Location = new System.Drawing.Point(276, 122);
            Label3.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            Label3.Name = "Label3";
            Label3.Size = new System.Drawing.Size(32, 13);
            Label3.TabIndex = 22;
            Label3.Text = "User:";
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.Location = new System.Drawing.Point(276, 101);
            Label2.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(44, 13);
            Label2.TabIndex = 21;
            Label2.Text = "Partner:";
            // 
            // TextBox1
            // 
            TextBox1.Location = new System.Drawing.Point(149, 36);
            TextBox1.Name = "TextBox1";
            TextBox1.Size = new System.Drawing.Size(302, 20);
            TextBox1.TabIndex = 20;
            // 
            // ListBox2
            // 
            ListBox2.FormattingEnabled = true;
            ListBox2.Location = new System.Drawing.Point(503, 101);
            ListBox2.Name = "ListBox2";
            ListBox2.Size = new System.Drawing.Size(64, 251);
            ListBox2.TabIndex = 19;
            ListBox2.Visible = false;
            // 
            // Button2
            // 
            Button2.Location = new System.Drawing.Point(12, 413);
            Button2.Name = "Button2";
            Button2.Size = new System.Drawing.Size(75, 23);
            Button2.TabIndex = 18;
            Button2.Text = "Start";
            Button2.UseVisualStyleBackColor = true;
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Location = new System.Drawing.Point(12, 82);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(73, 13);
            Label1.TabIndex = 17;
            Label1.Text = "EDK-Funktion";
            // 
            // ListBox1
            // 
            ListBox1.FormattingEnabled = true;
            ListBox1.Location = new System.Drawing.Point(12, 101);
            ListBox1.Name = "ListBox1";
            ListBox1.Size = new System.Drawing.Size(250, 251);
            ListBox1.TabIndex = 16;
            // 
            // Button1
            // 
            Button1.Location = new System.Drawing.Point(456, 36);
            Button1.Name = "Button1";
            Button1.Size = new System.Drawing.Size(75, 23);
            Button1.TabIndex = 15;
            Button1.Text = "Öffnen";
            Button1.UseVisualStyleBackColor = true;
            // 
            // RadioButton2
            // 
            RadioButton2.AutoSize = true;
            RadioButton2.Location = new System.Drawing.Point(12, 36);
            RadioButton2.Name = "RadioButton2";
            RadioButton2.Size = new System.Drawing.Size(120, 17);
            RadioButton2.TabIndex = 14;
            RadioButton2.TabStop = true;
            RadioButton2.Text = "EDOKA-Testversion";
            RadioButton2.UseVisualStyleBackColor = true;
            // 
            // RadioButton1
            // 
            RadioButton1.AutoSize = true;
            RadioButton1.Checked = true;
            RadioButton1.Location = new System.Drawing.Point(12, 12);
            RadioButton1.Name = "RadioButton1";
            RadioButton1.Size = new System.Drawing.Size(108, 17);
            RadioButton1.TabIndex = 13;
            RadioButton1.TabStop = true;
            RadioButton1.Text = "Standard-EDOKA";
            RadioButton1.UseVisualStyleBackColor = true;
            // 
            // OpenFileDialog1
            // 
            OpenFileDialog1.FileName = "OpenFileDialog1";
            // 
            // Label4
            // 
            Label4.AutoSize = true;
            Label4.Location = new System.Drawing.Point(12, 370);
            Label4.Name = "Label4";
            Label4.Size = new System.Drawing.Size(57, 13);
            Label4.TabIndex = 25;
            Label4.Text = "EDK-Datei";
            // 
            // txtedkdatei
            // 
            txtedkdatei.Location = new System.Drawing.Point(75, 367);
            txtedkdatei.Name = "txtedkdatei";
            txtedkdatei.Size = new System.Drawing.Size(492, 20);
            txtedkdatei.TabIndex = 26;
            // 
            // Button3
            // 
            Button3.Location = new System.Drawing.Point(573, 365);
            Button3.Name = "Button3";
            Button3.Size = new System.Drawing.Size(75, 23);
            Button3.TabIndex = 27;
            Button3.Text = "Öffnen";
            Button3.UseVisualStyleBackColor = true;
            // 
            // Form1
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(833, 448);
            Controls.Add(Button3);
            Controls.Add(txtedkdatei);
            Controls.Add(Label4);
            Controls.Add(TextBox3);
            Controls.Add(TextBox2);
            Controls.Add(Label3);
            Controls.Add(Label2);
            Controls.Add(TextBox1);
            Controls.Add(ListBox2);
            Controls.Add(Button2);
            Controls.Add(Label1);
            Controls.Add(ListBox1);
            Controls.Add(Button1);
            Controls.Add(RadioButton2);
            Controls.Add(RadioButton1);
            Name = "Form1";
            Text = "EDK_Tester";
            ResumeLayout(false);
            PerformLayout();
        }

        internal System.Windows.Forms.TextBox TextBox3;
        internal System.Windows.Forms.TextBox TextBox2;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TextBox TextBox1;
        internal System.Windows.Forms.ListBox ListBox2;

        private System.Windows.Forms.Button _Button2;

        internal System.Windows.Forms.Button Button2
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Button2;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler obj_Button2Click = Button2_Click;
                if (_Button2 != null)
                {
                    _Button2.Click -= obj_Button2Click;
                }

                _Button2 = value;
                if (_Button2 != null)
                {
                    _Button2.Click += obj_Button2Click;
                }
            }
        }

        internal System.Windows.Forms.Label Label1;

        private System.Windows.Forms.ListBox _ListBox1;

        internal System.Windows.Forms.ListBox ListBox1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _ListBox1;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler obj_ListBox1SelectedIndexChanged = ListBox1_SelectedIndexChanged;
                System.EventHandler obj_ListBox1DoubleClick = ListBox1_DoubleClick;
                if (_ListBox1 != null)
                {
                    _ListBox1.SelectedIndexChanged -= obj_ListBox1SelectedIndexChanged;
                    _ListBox1.DoubleClick -= obj_ListBox1DoubleClick;
                }

                _ListBox1 = value;
                if (_ListBox1 != null)
                {
                    _ListBox1.SelectedIndexChanged += obj_ListBox1SelectedIndexChanged;
                    _ListBox1.DoubleClick += obj_ListBox1DoubleClick;
                }
            }
        }

        private System.Windows.Forms.Button _Button1;

        internal System.Windows.Forms.Button Button1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Button1;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler obj_Button1Click = Button1_Click;
                if (_Button1 != null)
                {
                    _Button1.Click -= obj_Button1Click;
                }

                _Button1 = value;
                if (_Button1 != null)
                {
                    _Button1.Click += obj_Button1Click;
                }
            }
        }

        internal System.Windows.Forms.RadioButton RadioButton2;

        private System.Windows.Forms.RadioButton _RadioButton1;

        internal System.Windows.Forms.RadioButton RadioButton1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _RadioButton1;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler obj_RadioButton1CheckedChanged = RadioButton1_CheckedChanged;
                if (_RadioButton1 != null)
                {
                    _RadioButton1.CheckedChanged -= obj_RadioButton1CheckedChanged;
                }

                _RadioButton1 = value;
                if (_RadioButton1 != null)
                {
                    _RadioButton1.CheckedChanged += obj_RadioButton1CheckedChanged;
                }
            }
        }

        internal System.Windows.Forms.OpenFileDialog OpenFileDialog1;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.TextBox txtedkdatei;

        private System.Windows.Forms.Button _Button3;

        internal System.Windows.Forms.Button Button3
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Button3;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler obj_Button3Click = Button3_Click;
                if (_Button3 != null)
                {
                    _Button3.Click -= obj_Button3Click;
                }

                _Button3 = value;
                if (_Button3 != null)
                {
                    _Button3.Click += obj_Button3Click;
                }
            }
        }

        #endregion
    }
}
