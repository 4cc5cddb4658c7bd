namespace IdDemo {
    partial class MainForm {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.dlfrontfaceloop = new System.Windows.Forms.Button();
            this.DLFrontFace_MultipleSnaps = new System.Windows.Forms.Button();
            this.DLFrontFace_Digimarc = new System.Windows.Forms.Button();
            this.dl_duplex_twain_scan = new System.Windows.Forms.Button();
            this.dl_twain_scan = new System.Windows.Forms.Button();
            this.dl_front_face_with_timer = new System.Windows.Forms.Button();
            this.dl_ip_scan = new System.Windows.Forms.Button();
            this.dl_duplex_non_duplex_scanners = new System.Windows.Forms.Button();
            this.dl_duplex = new System.Windows.Forms.Button();
            this.DLFrontFace = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.barcode = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.magnetic_reader = new System.Windows.Forms.Button();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.passport_twain = new System.Windows.Forms.Button();
            this.passport = new System.Windows.Forms.Button();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.snap_passport = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.dlfrontfaceloop);
            this.groupBox1.Controls.Add(this.DLFrontFace_MultipleSnaps);
            this.groupBox1.Controls.Add(this.DLFrontFace_Digimarc);
            this.groupBox1.Controls.Add(this.dl_duplex_twain_scan);
            this.groupBox1.Controls.Add(this.dl_twain_scan);
            this.groupBox1.Controls.Add(this.dl_front_face_with_timer);
            this.groupBox1.Controls.Add(this.dl_ip_scan);
            this.groupBox1.Controls.Add(this.dl_duplex_non_duplex_scanners);
            this.groupBox1.Controls.Add(this.dl_duplex);
            this.groupBox1.Controls.Add(this.DLFrontFace);
            this.groupBox1.Location = new System.Drawing.Point(13, 13);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(345, 223);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Drivers License";
            // 
            // dlfrontfaceloop
            // 
            this.dlfrontfaceloop.Location = new System.Drawing.Point(199, 193);
            this.dlfrontfaceloop.Name = "dlfrontfaceloop";
            this.dlfrontfaceloop.Size = new System.Drawing.Size(140, 24);
            this.dlfrontfaceloop.TabIndex = 9;
            this.dlfrontfaceloop.Text = "10. DL Front Face_Loop";
            this.dlfrontfaceloop.UseVisualStyleBackColor = true;
            this.dlfrontfaceloop.Click += new System.EventHandler(this.dlfrontfaceloop_Click);
            // 
            // DLFrontFace_MultipleSnaps
            // 
            this.DLFrontFace_MultipleSnaps.Location = new System.Drawing.Point(19, 193);
            this.DLFrontFace_MultipleSnaps.Name = "DLFrontFace_MultipleSnaps";
            this.DLFrontFace_MultipleSnaps.Size = new System.Drawing.Size(170, 24);
            this.DLFrontFace_MultipleSnaps.TabIndex = 8;
            this.DLFrontFace_MultipleSnaps.Text = "9. DL Front Face-MultipleSnaps";
            this.DLFrontFace_MultipleSnaps.UseVisualStyleBackColor = true;
            this.DLFrontFace_MultipleSnaps.Click += new System.EventHandler(this.DLFrontFace_MultipleSnaps_Click);
            // 
            // DLFrontFace_Digimarc
            // 
            this.DLFrontFace_Digimarc.Location = new System.Drawing.Point(137, 28);
            this.DLFrontFace_Digimarc.Name = "DLFrontFace_Digimarc";
            this.DLFrontFace_Digimarc.Size = new System.Drawing.Size(145, 24);
            this.DLFrontFace_Digimarc.TabIndex = 7;
            this.DLFrontFace_Digimarc.Text = "2. DL Front Face - Digimarc";
            this.DLFrontFace_Digimarc.UseVisualStyleBackColor = true;
            this.DLFrontFace_Digimarc.Click += new System.EventHandler(this.DLFrontFace_Digimarc_Click);
            // 
            // dl_duplex_twain_scan
            // 
            this.dl_duplex_twain_scan.Location = new System.Drawing.Point(137, 150);
            this.dl_duplex_twain_scan.Name = "dl_duplex_twain_scan";
            this.dl_duplex_twain_scan.Size = new System.Drawing.Size(145, 24);
            this.dl_duplex_twain_scan.TabIndex = 6;
            this.dl_duplex_twain_scan.Text = "8. DL Duplex Twain Scan";
            this.dl_duplex_twain_scan.UseVisualStyleBackColor = true;
            this.dl_duplex_twain_scan.Click += new System.EventHandler(this.dl_duplex_twain_scan_Click);
            // 
            // dl_twain_scan
            // 
            this.dl_twain_scan.Location = new System.Drawing.Point(19, 106);
            this.dl_twain_scan.Name = "dl_twain_scan";
            this.dl_twain_scan.Size = new System.Drawing.Size(97, 24);
            this.dl_twain_scan.TabIndex = 5;
            this.dl_twain_scan.Text = "5. DL Twain Scan";
            this.dl_twain_scan.UseVisualStyleBackColor = true;
            this.dl_twain_scan.Click += new System.EventHandler(this.dl_twain_scan_Click);
            // 
            // dl_front_face_with_timer
            // 
            this.dl_front_face_with_timer.Location = new System.Drawing.Point(137, 67);
            this.dl_front_face_with_timer.Name = "dl_front_face_with_timer";
            this.dl_front_face_with_timer.Size = new System.Drawing.Size(159, 24);
            this.dl_front_face_with_timer.TabIndex = 4;
            this.dl_front_face_with_timer.Text = "4. DL Front Face - With Timer";
            this.dl_front_face_with_timer.UseVisualStyleBackColor = true;
            this.dl_front_face_with_timer.Click += new System.EventHandler(this.dl_front_face_with_timer_Click);
            // 
            // dl_ip_scan
            // 
            this.dl_ip_scan.Location = new System.Drawing.Point(19, 150);
            this.dl_ip_scan.Name = "dl_ip_scan";
            this.dl_ip_scan.Size = new System.Drawing.Size(89, 24);
            this.dl_ip_scan.TabIndex = 3;
            this.dl_ip_scan.Text = "7. DL IP Scan";
            this.dl_ip_scan.UseVisualStyleBackColor = true;
            this.dl_ip_scan.Click += new System.EventHandler(this.dl_ip_scan_Click);
            // 
            // dl_duplex_non_duplex_scanners
            // 
            this.dl_duplex_non_duplex_scanners.Location = new System.Drawing.Point(137, 106);
            this.dl_duplex_non_duplex_scanners.Name = "dl_duplex_non_duplex_scanners";
            this.dl_duplex_non_duplex_scanners.Size = new System.Drawing.Size(202, 24);
            this.dl_duplex_non_duplex_scanners.TabIndex = 2;
            this.dl_duplex_non_duplex_scanners.Text = "6. DL Duplex - Non Duplex Scanners";
            this.dl_duplex_non_duplex_scanners.UseVisualStyleBackColor = true;
            this.dl_duplex_non_duplex_scanners.Click += new System.EventHandler(this.dl_duplex_non_duplex_scanners_Click);
            // 
            // dl_duplex
            // 
            this.dl_duplex.Location = new System.Drawing.Point(19, 67);
            this.dl_duplex.Name = "dl_duplex";
            this.dl_duplex.Size = new System.Drawing.Size(97, 24);
            this.dl_duplex.TabIndex = 1;
            this.dl_duplex.Text = "3. DL Duplex";
            this.dl_duplex.UseVisualStyleBackColor = true;
            this.dl_duplex.Click += new System.EventHandler(this.dl_duplex_Click);
            // 
            // DLFrontFace
            // 
            this.DLFrontFace.Location = new System.Drawing.Point(19, 28);
            this.DLFrontFace.Name = "DLFrontFace";
            this.DLFrontFace.Size = new System.Drawing.Size(97, 24);
            this.DLFrontFace.TabIndex = 0;
            this.DLFrontFace.Text = "1. DL Front Face";
            this.DLFrontFace.UseVisualStyleBackColor = true;
            this.DLFrontFace.Click += new System.EventHandler(this.DLFrontFace_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.barcode);
            this.groupBox2.Location = new System.Drawing.Point(13, 249);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(346, 52);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Bar Code";
            // 
            // barcode
            // 
            this.barcode.Location = new System.Drawing.Point(114, 19);
            this.barcode.Name = "barcode";
            this.barcode.Size = new System.Drawing.Size(89, 24);
            this.barcode.TabIndex = 0;
            this.barcode.Text = "11. Bar Code";
            this.barcode.UseVisualStyleBackColor = true;
            this.barcode.Click += new System.EventHandler(this.barcode_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.magnetic_reader);
            this.groupBox3.Location = new System.Drawing.Point(12, 367);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(346, 59);
            this.groupBox3.TabIndex = 2;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Magnetic Reader";
            // 
            // magnetic_reader
            // 
            this.magnetic_reader.Location = new System.Drawing.Point(104, 19);
            this.magnetic_reader.Name = "magnetic_reader";
            this.magnetic_reader.Size = new System.Drawing.Size(117, 24);
            this.magnetic_reader.TabIndex = 0;
            this.magnetic_reader.Text = "14. Magnetic Reader";
            this.magnetic_reader.UseVisualStyleBackColor = true;
            this.magnetic_reader.Click += new System.EventHandler(this.magnetic_reader_Click);
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.passport_twain);
            this.groupBox4.Controls.Add(this.passport);
            this.groupBox4.Location = new System.Drawing.Point(13, 307);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(346, 54);
            this.groupBox4.TabIndex = 3;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Passport";
            // 
            // passport_twain
            // 
            this.passport_twain.Location = new System.Drawing.Point(181, 19);
            this.passport_twain.Name = "passport_twain";
            this.passport_twain.Size = new System.Drawing.Size(115, 23);
            this.passport_twain.TabIndex = 1;
            this.passport_twain.Text = "13. Passport Twain";
            this.passport_twain.UseVisualStyleBackColor = true;
            this.passport_twain.Click += new System.EventHandler(this.passport_twain_Click);
            // 
            // passport
            // 
            this.passport.Location = new System.Drawing.Point(58, 19);
            this.passport.Name = "passport";
            this.passport.Size = new System.Drawing.Size(89, 23);
            this.passport.TabIndex = 0;
            this.passport.Text = "12. Passport";
            this.passport.UseVisualStyleBackColor = true;
            this.passport.Click += new System.EventHandler(this.passport_Click);
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.snap_passport);
            this.groupBox5.Location = new System.Drawing.Point(7, 432);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(346, 59);
            this.groupBox5.TabIndex = 3;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Miscellaneous";
            // 
            // snap_passport
            // 
            this.snap_passport.Location = new System.Drawing.Point(87, 19);
            this.snap_passport.Name = "snap_passport";
            this.snap_passport.Size = new System.Drawing.Size(186, 24);
            this.snap_passport.TabIndex = 1;
            this.snap_passport.Text = "15. SnapShell Passport IR and UV";
            this.snap_passport.UseVisualStyleBackColor = true;
            this.snap_passport.Click += new System.EventHandler(this.snap_passport_Click);
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(365, 503);
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "MainForm";
            this.Text = "ID Demo";
            this.groupBox1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button DLFrontFace;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button barcode;
        private System.Windows.Forms.Button dl_duplex;
        private System.Windows.Forms.Button dl_duplex_non_duplex_scanners;
        private System.Windows.Forms.Button dl_ip_scan;
        private System.Windows.Forms.Button dl_front_face_with_timer;
        private System.Windows.Forms.Button dl_twain_scan;
        private System.Windows.Forms.Button dl_duplex_twain_scan;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Button magnetic_reader;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Button passport;
        private System.Windows.Forms.Button passport_twain;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.Button snap_passport;
        private System.Windows.Forms.Button DLFrontFace_Digimarc;
        private System.Windows.Forms.Button DLFrontFace_MultipleSnaps;
        private System.Windows.Forms.Button dlfrontfaceloop;
    }
}
