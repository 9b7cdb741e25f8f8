namespace Miridor.Addins.OutlookV2
{
    partial class OpenDocMails
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnImageSeach = new System.Windows.Forms.Button();
            this.lblAffName = new System.Windows.Forms.Label();
            this.txtAffaire = new System.Windows.Forms.TextBox();
            this.ddlbEntity = new System.Windows.Forms.ComboBox();
            this.lblEntity = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.intradocTree = new System.Windows.Forms.TreeView();
            this.dgvFilesGed = new System.Windows.Forms.DataGridView();
            this.btnAdd = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.Column1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.filename = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column2 = new System.Windows.Forms.DataGridViewImageColumn();
            this.comment = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.createdat = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.updatedat = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dgvFilesGed)).BeginInit();
            this.SuspendLayout();
            // 
            // btnImageSeach
            // 
            this.btnImageSeach.Image = global::Miridor.Addins.OutlookV2.Properties.Resources.ico_search;
            this.btnImageSeach.Location = new System.Drawing.Point(314, 31);
            this.btnImageSeach.Name = "btnImageSeach";
            this.btnImageSeach.Size = new System.Drawing.Size(32, 30);
            this.btnImageSeach.TabIndex = 24;
            this.btnImageSeach.UseVisualStyleBackColor = true;
            this.btnImageSeach.Click += new System.EventHandler(this.btnImageSeach_Click);
            // 
            // lblAffName
            // 
            this.lblAffName.AutoSize = true;
            this.lblAffName.Location = new System.Drawing.Point(92, 68);
            this.lblAffName.Name = "lblAffName";
            this.lblAffName.Size = new System.Drawing.Size(0, 13);
            this.lblAffName.TabIndex = 23;
            this.lblAffName.Visible = false;
            // 
            // txtAffaire
            // 
            this.txtAffaire.Location = new System.Drawing.Point(84, 36);
            this.txtAffaire.Name = "txtAffaire";
            this.txtAffaire.Size = new System.Drawing.Size(224, 20);
            this.txtAffaire.TabIndex = 22;
            this.txtAffaire.LostFocus += new System.EventHandler(this.txtAffaire_LostFocus);
            // 
            // ddlbEntity
            // 
            this.ddlbEntity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ddlbEntity.FormattingEnabled = true;
            this.ddlbEntity.Location = new System.Drawing.Point(84, 6);
            this.ddlbEntity.Name = "ddlbEntity";
            this.ddlbEntity.Size = new System.Drawing.Size(224, 21);
            this.ddlbEntity.TabIndex = 21;
            this.ddlbEntity.SelectedIndexChanged += new System.EventHandler(this.ddlbEntity_SelectedIndexChanged);
            // 
            // lblEntity
            // 
            this.lblEntity.AutoSize = true;
            this.lblEntity.Location = new System.Drawing.Point(12, 39);
            this.lblEntity.Name = "lblEntity";
            this.lblEntity.Size = new System.Drawing.Size(37, 13);
            this.lblEntity.TabIndex = 20;
            this.lblEntity.Text = "Valeur";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(52, 13);
            this.label1.TabIndex = 19;
            this.label1.Text = "Catégorie";
            // 
            // intradocTree
            // 
            this.intradocTree.Location = new System.Drawing.Point(13, 68);
            this.intradocTree.Name = "intradocTree";
            this.intradocTree.Size = new System.Drawing.Size(333, 532);
            this.intradocTree.TabIndex = 25;
            this.intradocTree.DrawNode += new System.Windows.Forms.DrawTreeNodeEventHandler(this.intradocTree_DrawNode);
            this.intradocTree.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.intradocTree_AfterSelect);
            // 
            // dgvFilesGed
            // 
            this.dgvFilesGed.AllowUserToAddRows = false;
            this.dgvFilesGed.AllowUserToDeleteRows = false;
            this.dgvFilesGed.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvFilesGed.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Column1,
            this.filename,
            this.Column2,
            this.comment,
            this.createdat,
            this.updatedat,
            this.Column3});
            this.dgvFilesGed.Location = new System.Drawing.Point(352, 68);
            this.dgvFilesGed.MultiSelect = false;
            this.dgvFilesGed.Name = "dgvFilesGed";
            this.dgvFilesGed.ReadOnly = true;
            this.dgvFilesGed.Size = new System.Drawing.Size(675, 503);
            this.dgvFilesGed.TabIndex = 26;
            this.dgvFilesGed.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvFilesGed_CellClick);
            // 
            // btnAdd
            // 
            this.btnAdd.Location = new System.Drawing.Point(439, 577);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(147, 23);
            this.btnAdd.TabIndex = 27;
            this.btnAdd.Text = "Ajouter";
            this.btnAdd.UseVisualStyleBackColor = true;
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(709, 577);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(147, 23);
            this.btnCancel.TabIndex = 28;
            this.btnCancel.Text = "Annuler";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // Column1
            // 
            this.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.Column1.FillWeight = 200F;
            this.Column1.HeaderText = "";
            this.Column1.MinimumWidth = 30;
            this.Column1.Name = "Column1";
            this.Column1.ReadOnly = true;
            this.Column1.Width = 30;
            // 
            // filename
            // 
            this.filename.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.filename.HeaderText = "Nom";
            this.filename.Name = "filename";
            this.filename.ReadOnly = true;
            // 
            // Column2
            // 
            this.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.Column2.HeaderText = "";
            this.Column2.MinimumWidth = 50;
            this.Column2.Name = "Column2";
            this.Column2.ReadOnly = true;
            this.Column2.Width = 50;
            // 
            // comment
            // 
            this.comment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.comment.HeaderText = "Commentaire";
            this.comment.Name = "comment";
            this.comment.ReadOnly = true;
            // 
            // createdat
            // 
            this.createdat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.createdat.HeaderText = "Crée";
            this.createdat.Name = "createdat";
            this.createdat.ReadOnly = true;
            // 
            // updatedat
            // 
            this.updatedat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.updatedat.HeaderText = "Modifié le";
            this.updatedat.Name = "updatedat";
            this.updatedat.ReadOnly = true;
            // 
            // Column3
            // 
            this.Column3.HeaderText = "Column3";
            this.Column3.Name = "Column3";
            this.Column3.ReadOnly = true;
            this.Column3.Visible = false;
            // 
            // OpenDocMails
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1039, 612);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnAdd);
            this.Controls.Add(this.dgvFilesGed);
            this.Controls.Add(this.intradocTree);
            this.Controls.Add(this.btnImageSeach);
            this.Controls.Add(this.lblAffName);
            this.Controls.Add(this.txtAffaire);
            this.Controls.Add(this.ddlbEntity);
            this.Controls.Add(this.lblEntity);
            this.Controls.Add(this.label1);
            this.Name = "OpenDocMails";
            this.Text = "Ouvrir depuis la GED";
            this.Load += new System.EventHandler(this.OpenDocMails_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvFilesGed)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnImageSeach;
        private System.Windows.Forms.Label lblAffName;
        private System.Windows.Forms.TextBox txtAffaire;
        private System.Windows.Forms.ComboBox ddlbEntity;
        private System.Windows.Forms.Label lblEntity;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TreeView intradocTree;
        private System.Windows.Forms.DataGridView dgvFilesGed;
        private System.Windows.Forms.Button btnAdd;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.DataGridViewCheckBoxColumn Column1;
        private System.Windows.Forms.DataGridViewTextBoxColumn filename;
        private System.Windows.Forms.DataGridViewImageColumn Column2;
        private System.Windows.Forms.DataGridViewTextBoxColumn comment;
        private System.Windows.Forms.DataGridViewTextBoxColumn createdat;
        private System.Windows.Forms.DataGridViewTextBoxColumn updatedat;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column3;
    }
}
