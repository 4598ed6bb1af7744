using System.Drawing;
using System.Windows.Forms;

namespace Valtatia.NexusMobilityAddon {
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmProductView : System.Windows.Forms.Form {
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Label _lblTitle;
        private System.Windows.Forms.Button _btnOK;
        private System.Windows.Forms.Label _lblStockDesc;
        private System.Windows.Forms.Label _Label1;
        private System.Windows.Forms.Label _lblStockCode;
        private System.Windows.Forms.Label _Label3;
        private System.Windows.Forms.Label _Label2;
        private System.Windows.Forms.Label _lblQtyAvailable;
        private System.Windows.Forms.Label _lblLocation;
        private System.Windows.Forms.Label _Label5;
        private System.Windows.Forms.Label _lblQtyOnHand;
        private System.Windows.Forms.Label _Label4;
        private System.Windows.Forms.Label _Label6;
        private System.Windows.Forms.Label _lblBarcode;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.lblTitle = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.lblStockDesc = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.lblStockCode = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.lblQtyAvailable = new System.Windows.Forms.Label();
            this.lblLocation = new System.Windows.Forms.Label();
            this.Label5 = new System.Windows.Forms.Label();
            this.lblQtyOnHand = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label6 = new System.Windows.Forms.Label();
            this.lblBarcode = new System.Windows.Forms.Label();
            SuspendLayout();
            //lblTitle
            this.lblTitle.Font = new Font("Tahoma", 9f, FontStyle.Bold);
            this.lblTitle.Location = new Point(3, 5);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(234, 20);
            this.lblTitle.Text = ">>Product Details";
            //btnOK
            this.btnOK.Location = new Point(124, 297);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new Size(113, 20);
            this.btnOK.TabIndex = 54;
            this.btnOK.Text = "OK";
            //lblStockDesc
            this.lblStockDesc.Location = new Point(81, 58);
            this.lblStockDesc.Name = "lblStockDesc";
            this.lblStockDesc.Size = new Size(154, 30);
            this.lblStockDesc.Text = "...";
            //Label1
            this.Label1.Location = new Point(5, 58);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(77, 20);
            this.Label1.Text = "Desc:";
            //lblStockCode
            this.lblStockCode.ForeColor = Color.Red;
            this.lblStockCode.Location = new Point(81, 31);
            this.lblStockCode.Name = "lblStockCode";
            this.lblStockCode.Size = new Size(154, 20);
            this.lblStockCode.Text = "...";
            //Label3
            this.Label3.Location = new Point(5, 31);
            this.Label3.Name = "Label3";
            this.Label3.Size = new Size(48, 20);
            this.Label3.Text = "Code:";
            //Label2
            this.Label2.Location = new Point(5, 223);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(77, 20);
            this.Label2.Text = "Qty Avai:";
            //lblQtyAvailable
            this.lblQtyAvailable.ForeColor = Color.Red;
            this.lblQtyAvailable.Location = new Point(81, 223);
            this.lblQtyAvailable.Name = "lblQtyAvailable";
            this.lblQtyAvailable.Size = new Size(133, 20);
            this.lblQtyAvailable.Text = "0";
            //lblLocation
            this.lblLocation.Font = new Font("Tahoma", 12f, FontStyle.Regular);
            this.lblLocation.ForeColor = Color.Red;
            this.lblLocation.Location = new Point(81, 134);
            this.lblLocation.Name = "lblLocation";
            this.lblLocation.Size = new Size(152, 40);
            this.lblLocation.Text = "...";
            //Label5
            this.Label5.Location = new Point(5, 134);
            this.Label5.Name = "Label5";
            this.Label5.Size = new Size(65, 20);
            this.Label5.Text = "Location:";
            //lblQtyOnHand
            this.lblQtyOnHand.Location = new Point(81, 189);
            this.lblQtyOnHand.Name = "lblQtyOnHand";
            this.lblQtyOnHand.Size = new Size(133, 20);
            this.lblQtyOnHand.Text = "0";
            //Label4
            this.Label4.Location = new Point(5, 189);
            this.Label4.Name = "Label4";
            this.Label4.Size = new Size(77, 20);
            this.Label4.Text = "Qty OnHand:";
            //Label6
            this.Label6.Location = new Point(5, 101);
            this.Label6.Name = "Label6";
            this.Label6.Size = new Size(77, 20);
            this.Label6.Text = "Barcode:";
            //lblBarcode
            this.lblBarcode.Location = new Point(81, 101);
            this.lblBarcode.Name = "lblBarcode";
            this.lblBarcode.Size = new Size(133, 20);
            this.lblBarcode.Text = "...";
            //frmProductView
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new Size(240, 320);
            this.Controls.Add(this.lblLocation);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.lblQtyAvailable);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.lblBarcode);
            this.Controls.Add(this.lblQtyOnHand);
            this.Controls.Add(this.Label6);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.lblStockDesc);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.lblStockCode);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.lblTitle);
            this.Location = new Point(0, 0);
            this.Name = "frmProductView";
            this.Text = "frmSOList";
            WindowState = System.Windows.Forms.FormWindowState.Maximized;
            ResumeLayout(false);
        }
        internal virtual System.Windows.Forms.Label lblTitle {
            get { return _lblTitle; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _lblTitle = value; }
        }

        internal virtual System.Windows.Forms.Button btnOK {
            get { return _btnOK; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { if (_btnOK != null) { _btnOK.Click -= btnOK_Click; } _btnOK = value; if (_btnOK != null) { _btnOK.Click += btnOK_Click; } }
        }
        internal virtual System.Windows.Forms.Label lblStockDesc {
            get { return _lblStockDesc; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _lblStockDesc = value; }
        }

        internal virtual System.Windows.Forms.Label Label1 {
            get { return _Label1; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _Label1 = value; }
        }

        internal virtual System.Windows.Forms.Label lblStockCode {
            get { return _lblStockCode; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _lblStockCode = value; }
        }

        internal virtual System.Windows.Forms.Label Label3 {
            get { return _Label3; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _Label3 = value; }
        }

        internal virtual System.Windows.Forms.Label Label2 {
            get { return _Label2; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _Label2 = value; }
        }

        internal virtual System.Windows.Forms.Label lblQtyAvailable {
            get { return _lblQtyAvailable; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _lblQtyAvailable = value; }
        }

        internal virtual System.Windows.Forms.Label lblLocation {
            get { return _lblLocation; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _lblLocation = value; }
        }

        internal virtual System.Windows.Forms.Label Label5 {
            get { return _Label5; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _Label5 = value; }
        }

        internal virtual System.Windows.Forms.Label lblQtyOnHand {
            get { return _lblQtyOnHand; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _lblQtyOnHand = value; }
        }

        internal virtual System.Windows.Forms.Label Label4 {
            get { return _Label4; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _Label4 = value; }
        }

        internal virtual System.Windows.Forms.Label Label6 {
            get { return _Label6; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _Label6 = value; }
        }

        internal virtual System.Windows.Forms.Label lblBarcode {
            get { return _lblBarcode; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set { _lblBarcode = value; }
        }
    }
}
