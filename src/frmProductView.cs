/*
 * Shows one product row read-only. The constructor stores the DataRow, and the Load handler copies
 * six named columns into the designer's value labels. The OK button's Click is wired to
 * btnOK_Click through the btnOK property setter, and that handler returns DialogResult.OK.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace Valtatia.NexusMobilityAddon
{
    public partial class frmProductView : Form
    {
        private decimal m_decOrderQty;
        private decimal m_decReceivedQty;
        private decimal m_decReceivingQty;
        private decimal m_decRemainingQty;
        private string m_strNotes;
        private DataRow m_selectedRow;

        public frmProductView(DataRow selectedRow)
        {
            this.Load += frmProductView_Load;
            this.Closing += frmProductView_Closing;
            InitializeComponent();
            // The row is read only later, in Load, so it just has to be set before the form is
            // shown.
            m_selectedRow = selectedRow;
        }

        private void frmProductView_Load(object sender, EventArgs e)
        {
            try
            {
                // All columns are read before any label is set. If one column name is missing from
                // the row's table, the exception skips every assignment, and the labels keep their
                // designer text of "..." or "0". A DBNull value shows as an empty label.
                string strStockCode = m_selectedRow["StockCode"].ToString();
                string strStockDesc = m_selectedRow["StockDescription"].ToString();
                string strBarcode = m_selectedRow["StockEANBarcode"].ToString();
                string strLocation = m_selectedRow["Location"].ToString();
                string strQOH = m_selectedRow["QtyOnHand"].ToString();
                string strQA = m_selectedRow["QtyAvailable"].ToString();

                lblStockCode.Text = strStockCode;
                lblStockDesc.Text = strStockDesc;
                lblBarcode.Text = strBarcode;
                lblLocation.Text = strLocation;
                lblQtyOnHand.Text = strQOH;
                lblQtyAvailable.Text = strQA;
            }
            catch (Exception ex)
            {
                // The form stays open after the error message, with its placeholder text.
                MessageBox.Show(ex.Message, "Error");
            }
        }

        private void frmProductView_Closing(object sender, CancelEventArgs e)
        {
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes the form when it was opened with ShowDialog.
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
        }
    }
}
