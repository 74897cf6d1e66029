/*
 * Lets the user pick a .bmp or .jpg file from the folder in sBrowsePath and previews it. On Load,
 * ListInit sets up two columns and PopulateFiles lists each non-empty picture file by its name
 * without extension, with the extension in the second column. Selecting a row joins the two
 * columns back into sFileName, combines that with the folder into sFullPath, shows it in txtPath
 * and loads a preview through the hidden picBox into picBanner. sBrowsePath must be set before the
 * form loads, and the caller reads sFileName and sFullPath afterwards.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace VMMSHOW;

public partial class frmBanner : System.Windows.Forms.Form
{
    public frmBanner()
    {
        InitializeComponent();
        Load += (s, e) => Module1.FitToScreenDpi(this);
    }

    /// <summary>
    /// Folder to list; PopulateFiles passes it straight to DirectoryInfo, so a null value throws
    /// there.
    /// </summary>
    public string sBrowsePath;
    /// <summary>
    /// File name with extension, rebuilt from the selected row; empty when no row is selected.
    /// </summary>
    public string sFileName;
    public string sFullPath;
    private int iFileCount;

    private void frmBanner_Load(object sender, EventArgs e)
    {
        ListInit();
        PopulateFiles();
    }

    private void ListInit()
    {
        lvwFiles.Columns.Clear();
        lvwFiles.Columns.Add("Filename", 280, HorizontalAlignment.Left);
        // The unnamed second column holds the extension, which lvwFiles_SelectedIndexChanged
        // appends back onto the name.
        lvwFiles.Columns.Add("", 45, HorizontalAlignment.Center);
        lvwFiles.View = View.Details;
        lvwFiles.MultiSelect = false;
    }

    private void PopulateFiles()
    {
        lvwFiles.Items.Clear();
        var oDir = new DirectoryInfo(sBrowsePath);

        if (!oDir.Exists)
        {
            frmFancyMsgBox.ShowMsg("Unable to open folder " + sBrowsePath, MsgBoxStyle.OkOnly, "Folder Error");
            return;
        }

        var oFilesInPath = oDir.GetFiles();
        iFileCount = 0;

        foreach (FileInfo oFile in oFilesInPath)
        {
            try
            {
                string sFilename;
                string sExtension;
                sExtension = oFile.Extension;
                // Files of zero length are left out; any exception while checking or adding a file
                // skips only that file.
                if (TestPicExtension(sExtension) & (oFile.Length > 0L))
                {
                    sFilename = oFile.Name;
                    sExtension = oFile.Extension;
                    // Strips the extension, e.g. "sunset.jpg" (10 chars) with ".jpg" (4) gives
                    // Remove(6, 4) = "sunset".
                    sFilename = sFilename.Remove(sFilename.Length - sExtension.Length, sExtension.Length);
                    lvwFiles.Items.Add(sFilename, 3).SubItems.Add(sExtension);
                    iFileCount = iFileCount + 1;
                }
            }
            catch (Exception ex)
            {
            }
        }
    }

    private bool TestPicExtension(string strEx)
    {
        bool bIsPicture = false;
        // Lower-casing makes the test case-insensitive, so ".JPG" matches; a null extension
        // becomes "" and is rejected.
        switch ((strEx ?? "").ToLower())
        {
            case ".bmp":
            case ".jpg":
                {
                    bIsPicture = true;
                    break;
                }
        }

        return bIsPicture;
    }

    private void lvwFiles_SelectedIndexChanged(object sender, EventArgs e)
    {
        if (lvwFiles.SelectedItems.Count > 0)
        {
            // Column 0 plus column 1 gives the full name again, e.g. "sunset" + ".jpg".
            sFileName = lvwFiles.SelectedItems[0].SubItems[0].Text + lvwFiles.SelectedItems[0].SubItems[1].Text;
        }
        else
        {
            // With an empty name, Path.Combine below yields the folder path itself.
            sFileName = "";
        }

        // Combined as a path, so that on Linux it names the file inside the listed folder.
        sFullPath = Path.Combine(sBrowsePath, sFileName);
        txtPath.Text = sFullPath;
        if (!string.IsNullOrEmpty(sFileName))
        {
            previewpicture();
        }
        else
        {
            picBanner.Image = null;
        }
    }

    private void previewpicture()
    {
        if (File.Exists(sFullPath))
        {
            try
            {
                // If loading throws, the assignment below is skipped and picBanner keeps the
                // previous preview.
                picBox.Load(sFullPath);
                picBanner.Image = picBox.Image;
            }
            catch (Exception ex)
            {
            }
        }
        else
        {
            // The file was listed but no longer exists, so the preview is cleared.
            picBanner.Image = null;
        }
    }
}
