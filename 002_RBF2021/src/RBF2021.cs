using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
// Projeto zip e upload zip file
namespace RBF2021
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class RBF2021 : System.Windows.Forms.Form
    {

        private string sRtn_Status; // Return status
        private string gHost;
        private string gftpusername;
        private string gftppassword;
        private string DateTimeNow;
        private string File2Zip_Path;
        private string File2Zip_NameExt;
        private string File2Zip_Name;
// Temp dir for Zip
        private string tempzipdir;
        string MainDir; // Temp Global

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.OpenFileDialog OpenFileDialog1;
        internal System.Windows.Forms.Button Button_File;
        internal System.Windows.Forms.Button Button_Upload;
        internal System.Windows.Forms.TextBox LocalFileName_F;
        internal System.Windows.Forms.Label Label_Status;
        
        /// <summary>
        /// The FTP host, its credentials and the paths come from the settings.
        /// tempzipdir must end with a separator because file names are appended directly to it.
        /// </summary>
        public RBF2021()
        {
            sRtn_Status = "";
            gHost = My.MySettings.Default.FtpHost;
            gftpusername = My.MySettings.Default.FtpUser;
            gftppassword = My.MySettings.Default.FtpPassword;
            File2Zip_Path = "";
            File2Zip_NameExt = "";
            File2Zip_Name = "";
            tempzipdir = My.MySettings.Default.TempZipDir; // Temp dir for Zip Uploads
            MainDir = My.MySettings.Default.MainDir;  // Base directory for the zip file
            InitializeComponent();
        }



        private void Button_File_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            OpenFileDialog1.Title = "Select file";
            OpenFileDialog1.Multiselect = false;
            OpenFileDialog1.Filter = "All Files|*.*";
            // The dialog opens in MainDir, the same base folder where the archive is written.
            OpenFileDialog1.InitialDirectory = MainDir;
            // A cancelled dialog keeps what was chosen before, if anything.
            if (OpenFileDialog1.ShowDialog() != DialogResult.OK) return;
            LocalFileName_F.Text = OpenFileDialog1.FileName;
            // This field drives both the copy source and the empty check in Button_Upload_Click.
            File2Zip_Path = LocalFileName_F.Text;  // local File Path Name
            File2Zip_NameExt = Path.GetFileName(File2Zip_Path);  // Just the file name and the extension
            // Get just the name of the file without an extension 
            var dotIndex = Strings.InStr(File2Zip_NameExt, ".") - 1;
            // InStr is 1-based and returns 0 when there is no dot, so dotIndex is the first dot's
            // 0-based index, or -1 with no dot. For "report.v2.txt", dotIndex is 6 and the name is
            // "report". For "README", dotIndex is -1 and the whole name is kept.
            File2Zip_Name = dotIndex < 0 ? File2Zip_NameExt : Strings.Mid(File2Zip_NameExt, 1, dotIndex);
            
        }

        private void Button_Upload_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            if (File2Zip_Path == "")
            {
                Label_Status.Text = "File Required";
                // This returns before the button is hidden, so the user can pick a file and try
                // again.
                return;
            }

            // Hide the Upload Button while uploading
            Button_Upload.Visible = false;
            // Clear the Temp dir for zipped file
            var TempDir = new DirectoryInfo(tempzipdir);
            try
            {
                // The temp dir is emptied before the copy so that leftovers from an earlier run
                // cannot end up inside the new archive.
                if (TempDir.Exists) My.MyProject.Computer.FileSystem.DeleteDirectory(tempzipdir, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents);
            }
            catch (Exception)
            {
                Interaction.MsgBox("Temp dir del failed", MsgBoxStyle.OkOnly, null);
                // Returning here leaves the Upload button hidden for the rest of the session.
                return;
            }

            // Create the Temp dir for zipped file
            Directory.CreateDirectory(tempzipdir);
            // Copy the actual file from the Select File Dir the the Temp dir
            File.Copy(File2Zip_Path, tempzipdir + File2Zip_NameExt);
            // Create the Zip File in the Base Dir, in place of one left by an earlier failed run,
            // unless that is the chosen file itself
            var ZipPath = MainDir + File2Zip_Name + ".zip";
            if (!string.Equals(Path.GetFullPath(ZipPath), Path.GetFullPath(File2Zip_Path), StringComparison.OrdinalIgnoreCase)) File.Delete(ZipPath);
            ZipFile.CreateFromDirectory(tempzipdir, ZipPath);
            Label_Status.Text = "Zip Completed";
            // Clean out the good file in the Temp dir for zipped file
            var TempDir2 = new DirectoryInfo(tempzipdir);
            try
            {
                // The temp copy is removed once the archive exists, because only the archive under
                // MainDir is uploaded.
                if (TempDir2.Exists) My.MyProject.Computer.FileSystem.DeleteDirectory(tempzipdir, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents);
            }
            catch (Exception)
            {
                Interaction.MsgBox("Temp dir del failed", MsgBoxStyle.OkOnly, null);
                return;
            }

            // This gives 14 digits with HH as the 24-hour clock. It makes repeated uploads of the
            // same file get distinct remote names.
            DateTimeNow = DateAndTime.Now.ToString("yyyyMMddHHmmss");
            // The FTP path for the upload
            string sFtpPath = "ftp://" + gHost + "/" + File2Zip_Name + '_' + DateTimeNow + ".zip";

            var ftpwebrequest = (FtpWebRequest)WebRequest.Create(new Uri(sFtpPath));
            // Set the username and password to allow FTP uload
            ftpwebrequest.Credentials = new NetworkCredential(gftpusername, gftppassword);
            // Type of FTP is Upload
            ftpwebrequest.Method = WebRequestMethods.Ftp.UploadFile;
            // Read the file
            byte[] bytes = File.ReadAllBytes(ZipPath);
            // UploadFile
            var output = ftpwebrequest.GetRequestStream();
            // Put it into a Stream
            output.Write(bytes, 0, bytes.Length);
            Label_Status.Text = "FTP Completed";
            // For an FTP upload, closing the request stream is what completes the data transfer.
            output.Close();
            output.Dispose();

            LocalFileName_F.Text = "";

            // Delete the Zip File in the Base Dir
            File.Delete(ZipPath);
            // The local archive under MainDir is removed only after the upload stream is closed.
            // The upload itself reads from an in-memory copy of the file.
            Label_Status.Text = "Completed - Close App";
        }

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null) components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.Button_File = new System.Windows.Forms.Button();
            this.Button_Upload = new System.Windows.Forms.Button();
            this.LocalFileName_F = new System.Windows.Forms.TextBox();
            this.Label_Status = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // OpenFileDialog1
            // 
            this.OpenFileDialog1.FileName = "OpenFileDialog1";
            // 
            // Button_File
            // 
            this.Button_File.Location = new System.Drawing.Point(79, 15);
            this.Button_File.Name = "Button_File";
            this.Button_File.Size = new System.Drawing.Size(109, 25);
            this.Button_File.TabIndex = 0;
            this.Button_File.Text = "Select File";
            this.Button_File.UseVisualStyleBackColor = true;
            this.Button_File.Click += new System.EventHandler(this.Button_File_Click);
            // 
            // Button_Upload
            // 
            this.Button_Upload.Location = new System.Drawing.Point(79, 72);
            this.Button_Upload.Name = "Button_Upload";
            this.Button_Upload.Size = new System.Drawing.Size(109, 25);
            this.Button_Upload.TabIndex = 1;
            this.Button_Upload.Text = "Upload";
            this.Button_Upload.UseVisualStyleBackColor = true;
            this.Button_Upload.Click += new System.EventHandler(this.Button_Upload_Click);
            // 
            // LocalFileName_F
            // 
            this.LocalFileName_F.Location = new System.Drawing.Point(31, 46);
            this.LocalFileName_F.Name = "LocalFileName_F";
            this.LocalFileName_F.Size = new System.Drawing.Size(204, 20);
            this.LocalFileName_F.TabIndex = 2;
            // 
            // Label_Status
            // 
            this.Label_Status.Location = new System.Drawing.Point(11, 100);
            this.Label_Status.Name = "Label_Status";
            this.Label_Status.Size = new System.Drawing.Size(245, 25);
            this.Label_Status.TabIndex = 3;
            this.Label_Status.Text = "Ready";
            this.Label_Status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // RBF2021
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(272, 134);
            this.Controls.Add(this.Label_Status);
            this.Controls.Add(this.LocalFileName_F);
            this.Controls.Add(this.Button_Upload);
            this.Controls.Add(this.Button_File);
            this.Name = "RBF2021";
            this.Text = "RBF2021";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
