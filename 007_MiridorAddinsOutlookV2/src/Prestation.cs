/*
 * Runs the form where prestation lines are entered for the case whose code is in
 * Globals.ThisAddIn.aff_code, with every field's value worked out by a web API. On load it fills
 * the client, collaborator and pricing-method lists, then execFormPrest("init") posts all field
 * values to formExecPres and writes the returned Prest back into the controls. After that, each
 * field's change handler calls execFormPrest with the name of the field that changed, and the
 * server's answer replaces what is shown. The firstLoad flag mutes those handlers while code
 * itself writes to controls. prest must have been set by execFormPrest before any handler,
 * getPrestLines or Add runs, because they all read it; Add and Delete post to the API and then
 * reload the grid of saved lines.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Net;
using System.Collections.Specialized;
using System.Text;

namespace Miridor.Addins.OutlookV2
{
    public partial class Prestation : Form
    {
        /// <summary>
        /// While true, every change handler returns without calling the server; code sets it around
        /// bulk writes to controls so those writes don't start a cascade of posts.
        /// </summary>
        private bool firstLoad = false;
        /// <summary>
        /// The last Prest the server returned; it is the reference for the "did this field really
        /// change" checks and the source of most values Add sends.
        /// </summary>
        public Prest prest;
        /// <summary>
        /// Code of the saved line Delete acts on, taken from column 0 of the grid row that is
        /// selected or was last clicked.
        /// </summary>
        private string preCode = string.Empty;
        public Prestation()
        {
            InitializeComponent();
        }
        private void Prestation_Load(object sender, EventArgs e)
        {
            // Set before the lists are filled, so selections made while loading post nothing.
            firstLoad = true;
            dataGridPrest.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            getClients();
            // With no client for the case the form cannot be used, so it explains this and closes
            // instead.
            if (ddlbClient.Items.Count > 0)
            {
                getCollabos();
                getMethodeTarifs();
                txtNbrUnit.Text = "1";
                txtAmount.Text = "0";
                dtpDate.Value = DateTime.Now;
                // The first server round trip; it creates prest, which getPrestLines needs right
                // after for its query.
                execFormPrest("init");
                getPrestLines();
                // Placed while firstLoad is still true, so putting the comment in does not post a
                // pre_Memo change.
                txtComment.Text = Globals.ThisAddIn.comment;
                firstLoad = false;
            }
            else
            {
                MessageBox.Show("Votre fichier a bien été sauvegardé. Mais vous ne pouvez pas entrer de prestation, car aucun client n'a été assigné à cette affaire.");
                this.Close();
            }
        }
        /// <summary>
        /// Sends the whole form state plus itemChanged, the name of the field that triggered the
        /// call, so the server can recompute dependent values; the reply is then written into every
        /// control.
        /// </summary>
        private void execFormPrest(string itemChanged)
        {
            NameValueCollection myCollection = new NameValueCollection();
            myCollection.Add("mode", Globals.ThisAddIn.mode);
            myCollection.Add("itemChanged", itemChanged);
            myCollection.Add("sysDep", Globals.ThisAddIn.user.sys_Dep);
            myCollection.Add("sysYear", Globals.ThisAddIn.user.sys_Year);
            myCollection.Add("affCode", Globals.ThisAddIn.aff_code);
            // Client items are Contact objects whose key was set in getClients; an empty string
            // goes when nothing is selected.
            myCollection.Add("coCode", (ddlbClient.SelectedItem != null) ? ((dynamic)ddlbClient.SelectedItem).key : "");
            // With no collaborator selected, as at init, the signed-in user's trimmed col_Code is
            // sent instead.
            myCollection.Add("colCode", (ddlbCollabo.SelectedItem != null) ? ((dynamic)ddlbCollabo.SelectedItem).col_code : Globals.ThisAddIn.user.col_Code.Trim());
            // Sent as ISO year-month-day so the server does not depend on the PC's date format.
            myCollection.Add("preDate", dtpDate.Value.ToString("yyyy-MM-dd"));
            myCollection.Add("tarCode", txtPrest.Text);
            myCollection.Add("MethodTarif", (ddlbPrestMethodes.SelectedItem != null) ? ((dynamic)ddlbPrestMethodes.SelectedItem).dd_code : "");
            myCollection.Add("preTarif", txtNumTarif.Text);
            myCollection.Add("preUrgent", cbxUrgent.Checked ? "Y" : "N");
            myCollection.Add("preQty", txtNbrUnit.Text);
            myCollection.Add("preAmount", txtAmount.Text);
            myCollection.Add("preMemo", txtComment.Text);
            myCollection.Add("preToBill", cbxFact.Checked ? "Y" : "N");
            using (WebClient wb = new WebClient())
            {
                wb.Headers.Add("Content-Type", "application/x-www-form-urlencoded");
                wb.Headers.Add("x-token", Globals.ThisAddIn.token);
                var response = wb.UploadValues(Globals.ThisAddIn.smacUrl + "api/miridor/formExecPres", "POST", myCollection);
                string json = Encoding.UTF8.GetString(response);
                prest = JsonConvert.DeserializeObject<Prest>(json);
                // FindString gives the first item whose text starts with the code, or -1, which
                // clears the selection; client items show the trimmed code, so an exact code is
                // found.
                ddlbClient.SelectedIndex = ddlbClient.FindString(prest.co_code.Trim());
                lblCoFull.Text = prest.co_Full;
                ddlbCollabo.SelectedIndex = ddlbCollabo.FindString(prest.col_Code.Trim());
                dtpDate.Value = Convert.ToDateTime(prest.pre_Date.Trim());
                txtPrest.Text = prest.tar_Code.Trim();
                lblTarName.Text = prest.tar_Name;
                // The pricing method is matched on the trimmed dd_code and not by text, since the
                // list shows dd_label.
                foreach (MethodTarif m in ddlbPrestMethodes.Items)
                {
                    if (m.dd_code.Trim() == prest.pre_Method_Tarif.Trim())
                    {
                        ddlbPrestMethodes.SelectedItem = m;
                        break;
                    }
                }
                // The unit label is shown only after a server reply, and it is blank when the
                // reply has no unit.
                lblTarType.Text = (prest.tar_Unit != null) ? prest.tar_Unit.Trim() : "";
                lblTarType.Visible = true;
                // The method list can be changed only when the lock flag is present and not "0"; a
                // null flag also locks it.
                ddlbPrestMethodes.Enabled = prest.pre_Method_Tarif_Lock != null && prest.pre_Method_Tarif_Lock.Trim() != "0";
                txtNumTarif.Text = prest.pre_Tarif;
                cbxUrgent.Checked = prest.pre_Urgent == "Y";
                // The server sends numbers with a dot, so "12.5" parses to 12.5, which is then
                // shown in the current culture's format, e.g. "12,5" under a comma culture.
                txtNbrUnit.Text = Decimal.Parse(prest.pre_Qty, new System.Globalization.NumberFormatInfo() { NumberDecimalSeparator = "." }).ToString();
                txtAmount.Text = Decimal.Parse(prest.pre_Amount, new System.Globalization.NumberFormatInfo() { NumberDecimalSeparator = "." }).ToString();
                cbxFact.Checked = prest.pre_to_Bill == "Y";
            }
        }
        /// <summary>
        /// Fills the client list for the current case from GET clients/{aff_code}, replacing any
        /// earlier items.
        /// </summary>
        private void getClients()
        {
            using (WebClient webClient = new WebClient())
            {
                ddlbClient.Items.Clear();
                webClient.Headers.Add("x-token", Globals.ThisAddIn.token);
                var response = webClient.DownloadData(Globals.ThisAddIn.smacUrl + "api/miridor/clients/" + Globals.ThisAddIn.aff_code);
                string json = Encoding.UTF8.GetString(response);
                List<Contact> donnesJson = JsonConvert.DeserializeObject<List<Contact>>(json);
                foreach (Contact data in donnesJson)
                {
                    // Both the value and the shown text are the trimmed client code; execFormPrest
                    // reads key and the change handler compares it.
                    data.key = data.co_code.Trim();
                    data.co_display = data.co_code.Trim();
                    ddlbClient.ValueMember = "key";
                    ddlbClient.DisplayMember = "co_display";
                    ddlbClient.Items.Add(data);
                }
            }
        }
        /// <summary>
        /// Fills the collaborator list from GET collabos; items show col_name and carry col_code,
        /// which execFormPrest and the change handler read.
        /// </summary>
        private void getCollabos()
        {
            using (WebClient webClient = new WebClient())
            {
                ddlbCollabo.Items.Clear();
                webClient.Headers.Add("x-token", Globals.ThisAddIn.token);
                var response = webClient.DownloadData(Globals.ThisAddIn.smacUrl + "api/miridor/collabos");
                string json = Encoding.UTF8.GetString(response);
                List<Collabo> donnesJson = JsonConvert.DeserializeObject<List<Collabo>>(json);
                foreach (Collabo data in donnesJson)
                {
                    ddlbCollabo.ValueMember = "col_code";
                    ddlbCollabo.DisplayMember = "col_name";
                    ddlbCollabo.Items.Add(data);
                }
            }
        }
        /// <summary>
        /// Fills the pricing-method list in the user's language, e.g. col_Lg "FR" requests
        /// methodesTarifs/fr; items show dd_label and carry dd_code.
        /// </summary>
        public void getMethodeTarifs()
        {
            using (WebClient webClient = new WebClient())
            {
                ddlbPrestMethodes.Items.Clear();
                webClient.Headers.Add("x-token", Globals.ThisAddIn.token);
                var response = webClient.DownloadData(Globals.ThisAddIn.smacUrl + "api/miridor/methodesTarifs/" + Globals.ThisAddIn.user.col_Lg.ToLower());
                string json = Encoding.UTF8.GetString(response);
                List<MethodTarif> donnesJson = JsonConvert.DeserializeObject<List<MethodTarif>>(json);
                foreach (MethodTarif data in donnesJson)
                {
                    ddlbPrestMethodes.ValueMember = "dd_code";
                    ddlbPrestMethodes.DisplayMember = "dd_label";
                    ddlbPrestMethodes.Items.Add(data);
                }
            }
        }
        /// <summary>
        /// Posts only when the chosen client differs from the one in prest, so a selection made by
        /// execFormPrest itself does not post again.
        /// </summary>
        private void ddlbClient_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                if ((prest.co_code.Trim() != ((dynamic)ddlbClient.SelectedItem).key.Trim()))
                {
                    execFormPrest("co_Code");
                }
            }
        }
        /// <summary>
        /// Same guard as the client list, comparing col_code against prest.col_Code.
        /// </summary>
        private void ddlbCollabo_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                if ((prest.col_Code.Trim() != ((dynamic)ddlbCollabo.SelectedItem).col_code.Trim()))
                {
                    execFormPrest("col_Code");
                }
            }
                
        }
        /// <summary>
        /// Unlike the lists, there is no comparison with prest here, only the firstLoad guard.
        /// </summary>
        private void dtpDate_ValueChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                execFormPrest("pre_Date");
            }
        }
        /// <summary>
        /// Compares dd_code with prest.pre_Method_Tarif so the selection written by execFormPrest
        /// does not post a second time.
        /// </summary>
        private void ddlbPrestMethodes_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                if ((prest.pre_Method_Tarif.Trim() != ((dynamic)ddlbPrestMethodes.SelectedItem).dd_code.Trim()))
                {
                    execFormPrest("pre_Method_Tarif");
                }
            }
        }
        /// <summary>
        /// Despite its name, this is wired to the box's LostFocus, so the quantity is posted once
        /// on leaving the field rather than on each keystroke.
        /// </summary>
        private void txtNbrUnit_TextChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                execFormPrest("pre_Qty");
            }
        }
        /// <summary>
        /// Wired to TextChanged, so each keystroke in the amount posts to the server.
        /// </summary>
        private void txtAmount_TextChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                execFormPrest("pre_Amount");
            }
        }
        /// <summary>
        /// Each keystroke in the comment posts its full text as pre_Memo.
        /// </summary>
        private void txtComment_TextChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                execFormPrest("pre_Memo");
            }
        }
        private void cbxUrgent_CheckedChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                execFormPrest("pre_Urgent");
            }
        }
        private void cbxFact_CheckedChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                execFormPrest("pre_To_Bill");
            }
        }
        private void txtNumTarif_TextChanged(object sender, EventArgs e)
        {
            if (!firstLoad)
            {
                execFormPrest("pre_Tarif");
            }
        }
        /// <summary>
        /// Saves one line, using mostly the values in prest as the server last computed them rather
        /// than the raw text in the controls; only the date and the two check boxes are read from
        /// the controls.
        /// </summary>
        private void btnAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // A tariff code must be entered before anything is sent.
                if (!String.IsNullOrEmpty(txtPrest.Text))
                {
                    // An empty box throws a FormatException here, which the catch shows as its
                    // message; "0" gets the required-units message instead.
                    if (Decimal.Parse((txtNbrUnit.Text), new System.Globalization.NumberFormatInfo() { NumberDecimalSeparator = "." }) == Decimal.Zero)
                    {
                        MessageBox.Show("La saisie du nombre d'unités est obligatoire");
                    }
                    else
                    {
                        NameValueCollection myCollection = new NameValueCollection();
                        myCollection.Add("sysDep", prest.sys_Dep.Trim());
                        myCollection.Add("sysYear", prest.sys_Year.Trim());
                        myCollection.Add("affCode", prest.aff_Code.Trim());
                        myCollection.Add("coCode", prest.co_code.Trim());
                        myCollection.Add("colCode", prest.col_Code.Trim());
                        myCollection.Add("preDate", dtpDate.Value.ToString("yyyy-MM-dd"));
                        myCollection.Add("tarCode", prest.tar_Code.Trim());
                        myCollection.Add("preTarif", prest.pre_Tarif.Trim());
                        // The urgent flag goes twice: preUrgent from the check box and preUrgency
                        // from the server's last value.
                        myCollection.Add("preUrgent", cbxUrgent.Checked ? "Y" : "N");
                        myCollection.Add("preUrgency", prest.pre_Urgent.Trim());
                        myCollection.Add("preQty", prest.pre_Qty.Trim());
                        myCollection.Add("preAmount", prest.pre_Amount.Trim());
                        myCollection.Add("preMemo", prest.pre_Memo.Trim());
                        myCollection.Add("preToBill", cbxFact.Checked ? "Y" : "N");
                        myCollection.Add("preMethodTarif", prest.pre_Method_Tarif.Trim());
                        using (WebClient wb = new WebClient())
                        {
                            wb.Headers.Add("Content-Type", "application/x-www-form-urlencoded");
                            wb.Headers.Add("x-token", Globals.ThisAddIn.token);
                            var response = wb.UploadValues(Globals.ThisAddIn.smacUrl + "api/miridor/savePrest", "POST", myCollection);
                            string json = Encoding.UTF8.GetString(response);
                        }
                        // Reloads the grid so the new line appears and becomes the selected one
                        // for Delete.
                        getPrestLines();
                        // The next two writes are muted so resetting quantity and amount does not
                        // post twice; the single explicit pre_Qty call below recomputes with
                        // quantity 1 and amount 0.
                        firstLoad = true;
                        txtNbrUnit.Text = "1";
                        txtAmount.Text = "0";
                        execFormPrest("pre_Qty");
                        // The tariff box and name are cleared only on screen; prest keeps the old
                        // code until the next server reply.
                        txtPrest.Text = string.Empty;
                        lblTarName.Text = string.Empty;
                        firstLoad = false;
                    }
                }
                else
                {
                    MessageBox.Show("La saisie d'une presation est obligatoire");
                }
            }
            catch (Exception ex)
            {
                // Network, parse and validation failures all end here as a message box, and the
                // form stays open, its change handlers live again.
                MessageBox.Show(ex.Message);
                // Restores the handlers if the failure came while they were muted after a save.
                firstLoad = false;
            }
            
        }
        /// <summary>
        /// Reloads the grid with the saved lines for the case, client and collaborator held in
        /// prest, with labels in the user's language.
        /// </summary>
        private void getPrestLines()
        {
            NameValueCollection myCollection = new NameValueCollection();
            myCollection.Add("affCode", prest.aff_Code.Trim());
            myCollection.Add("coCode", prest.co_code.Trim());
            myCollection.Add("colCode", prest.col_Code.Trim());
            myCollection.Add("Lg", Globals.ThisAddIn.user.col_Lg.Trim());

            dataGridPrest.Rows.Clear();
            using (WebClient wb = new WebClient())
            {
                wb.Headers.Add("Content-Type", "application/x-www-form-urlencoded");
                wb.Headers.Add("x-token", Globals.ThisAddIn.token);
                var response = wb.UploadValues(Globals.ThisAddIn.smacUrl + "api/miridor/prestLines", "POST", myCollection);
                string json = Encoding.UTF8.GetString(response);
                JArray arr = JArray.Parse(json);
                dataGridPrest.Rows.Clear();
                foreach (JToken arrData in arr)
                {
                    JObject data = (JObject)arrData;
                    // The server's date is re-shown as a short date in the current culture.
                    DateTime dt = Convert.ToDateTime(data.GetValue("Date").ToString());
                    // Values are added in the grid's column order, read from JSON keys that match
                    // the column headers.
                    dataGridPrest.Rows.Add(data.GetValue("Code").ToString(),
                                           data.GetValue("Affaire").ToString(),
                                           data.GetValue("Client").ToString(),
                                           dt.ToShortDateString(),
                                           data.GetValue("à Facturer").ToString(),
                                           data.GetValue("Tarif").ToString(),
                                           data.GetValue("Urgent").ToString(),
                                           data.GetValue("Quantité").ToString(),
                                           data.GetValue("Total").ToString(),
                                           data.GetValue("Memo").ToString());
                }
                // The first row becomes the default target for Delete; with no rows, Delete is
                // disabled.
                if (dataGridPrest.Rows.Count > 0)
                {
                    dataGridPrest.Rows[0].Selected = true;
                    preCode = dataGridPrest.Rows[0].Cells[0].Value.ToString();
                    btnDelete.Enabled = true;
                }
                else
                {
                    btnDelete.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Does nothing while no line code is held; after a delete the grid reload picks the new
        /// first row.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (preCode.Trim() != String.Empty)
            {
                try
                {
                    NameValueCollection myCollection = new NameValueCollection();
                    myCollection.Add("preCode", preCode.Trim());
                    using (WebClient wb = new WebClient())
                    {
                        wb.Headers.Add("Content-Type", "application/x-www-form-urlencoded");
                        wb.Headers.Add("x-token", Globals.ThisAddIn.token);
                        var response = wb.UploadValues(Globals.ThisAddIn.smacUrl + "api/miridor/deletePrest", "POST", myCollection);
                        string json = Encoding.UTF8.GetString(response);
                        getPrestLines();
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }
        }
        /// <summary>
        /// Wired to CellClick; header clicks give RowIndex -1 and are ignored.
        /// </summary>
        private void dataGridPrest_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                preCode = dataGridPrest.Rows[e.RowIndex].Cells[ 0].Value.ToString();
                btnDelete.Enabled = true;
            }
        }

        /// <summary>
        /// Looks up the typed tariff when the box loses focus, unless focus went to Add, Delete or
        /// the search button, so pressing those does not trigger a lookup first.
        /// </summary>
        private void txtPrest_LostFocus(object sender, EventArgs e)
        {
            if (btnDelete.ContainsFocus==false && btnAdd.ContainsFocus == false && btnImageSeach.ContainsFocus == false)
            {
                if (!firstLoad)
                {
                    // The entity kind and typed text are left in Globals.ThisAddIn before any
                    // Search dialog is opened.
                    Globals.ThisAddIn.openEntite = "tarif";
                    Globals.ThisAddIn.searchTxt = txtPrest.Text;
                    // The form is disabled while the lookup or the modal search runs, and
                    // re-enabled at the end of the branch, also when they fail.
                    this.Enabled = false;
                    try
                    {
                        // An empty box goes straight to the search dialog; otherwise GET
                        // tarif/{text} is tried and the dialog opens only when it finds nothing.
                        if (string.IsNullOrEmpty(txtPrest.Text))
                        {
                            Search s = new Search();
                            DialogResult dialog = s.ShowDialog();
                            if (dialog == DialogResult.OK)
                            {
                                txtPrest.Text = s.code;
                                lblTarName.Text = s.name;
                                if (!firstLoad)
                                {
                                    // Posts only when the chosen code differs from prest's, so
                                    // choosing the current tariff again makes no server call.
                                    if (prest.tar_Code.Trim() != txtPrest.Text.Trim())
                                    {
                                         execFormPrest("tar_Code");
                                    }
                                }
                                // Set again after execFormPrest, which writes prest.tar_Name into
                                // this label.
                                lblTarName.Text = s.name;
                            }
                        }
                        else
                        {
                            using (WebClient webClient = new WebClient())
                            {
                                webClient.Headers.Add("x-token", Globals.ThisAddIn.token);
                                var response = webClient.DownloadData(Globals.ThisAddIn.smacUrl + "api/miridor/tarif/" + txtPrest.Text);
                                string json = Encoding.UTF8.GetString(response);
                                List<Tarif> donnesJson = JsonConvert.DeserializeObject<List<Tarif>>(json);
                                if (donnesJson.Count > 0)
                                {
                                    // With several matches, the first one is taken.
                                    txtPrest.Text = donnesJson[0].tar_code;
                                    lblTarName.Text = donnesJson[0].tar_name;
                                    if (prest.tar_Code.Trim() != txtPrest.Text.Trim())
                                    {
                                         execFormPrest("tar_Code");
                                    }
                                    lblTarName.Text = donnesJson[0].tar_name;
                                }
                                else
                                {
                                    Search s = new Search();
                                    DialogResult dialog = s.ShowDialog();
                                    if (dialog == DialogResult.OK)
                                    {
                                        txtPrest.Text = s.code;
                                        lblTarName.Text = s.name;
                                        if (!firstLoad)
                                        {
                                            if (prest.tar_Code.Trim() != txtPrest.Text.Trim())
                                            {
                                                 execFormPrest("tar_Code");
                                            }
                                        }
                                        lblTarName.Text = s.name;
                                    }
                                }
                            }
                        }
                    }
                    finally
                    {
                        this.Enabled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Opens the tariff search directly; firstLoad stays true for the whole dialog so focus and
        /// change events on the form post nothing, while execFormPrest is still called explicitly.
        /// </summary>
        private void btnImageSeach_Click(object sender, EventArgs e)
        {
            firstLoad = true;
            Globals.ThisAddIn.openEntite = "tarif";
            Globals.ThisAddIn.searchTxt = txtPrest.Text;
            this.Enabled = false;
            try
            {
                Search s = new Search();
                DialogResult dialog = s.ShowDialog();
                if (dialog == DialogResult.OK)
                {
                    txtPrest.Text = s.code;
                    lblTarName.Text = s.name;
                    if (prest.tar_Code.Trim() != txtPrest.Text.Trim())
                    {
                         execFormPrest("tar_Code");
                    }
                    // Restores the name from the dialog after execFormPrest overwrites the label
                    // with prest.tar_Name.
                    lblTarName.Text = s.name;
                }
            }
            finally
            {
                this.Enabled = true;
                firstLoad = false;
            }
        }

        /// <summary>
        /// Escape closes the form; returning true marks the key as handled so nothing else sees it.
        /// </summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData == Keys.Escape)
            {
                this.Close();
                return true; // suppress
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }
        /// <summary>
        /// Unhooks the tariff lookup so focus changes while the form is closing do not start a
        /// lookup or a search dialog.
        /// </summary>
        private void Prestation_FormClosed(object sender, FormClosedEventArgs e)
        {
            txtPrest.LostFocus -= new System.EventHandler(this.txtPrest_LostFocus);
        }
        /// <summary>
        /// Only digits and control keys such as Backspace get through, so no sign or decimal
        /// separator can be typed.
        /// </summary>
        private void txtNbrUnit_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!Char.IsControl(e.KeyChar) && !Char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Same digit-only filter as the quantity box.
        /// </summary>
        private void txtAmount_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!Char.IsControl(e.KeyChar) && !Char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }
        }
    }
}
