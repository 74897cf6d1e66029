/*
 * Makes sure the program's folder tree exists under C:\AMPS and under the root path read from the
 * quameno ini file, creating only the folders that are missing.
 */
using System.IO;
using Microsoft.VisualBasic;

namespace VMMSHOW
{
	internal static class modTasks
	{

        #region Public functions

        public static void CheckPaths()
        {
            CheckMakePath("c:\\AMPS\\");

            // The ini value is joined to subfolder names without a separator, so it must end with
            // a backslash, as the default does.
            var sRootPath = Module1.objQuamenoIni.GetString("System", "RootPath", "C:\\AMPS\\quameno\\");
            CheckMakePath(@"C:\AMPS\vmmart\banners\");
            CheckMakePath(@"C:\AMPS\vmmart\backgrounds-announce\");
            CheckMakePath(@"C:\AMPS\vmmart\backgrounds\");
            CheckMakePath(@"C:\AMPS\vmmart\extra\");
            CheckMakePath(sRootPath + @"html-cache\");
            CheckMakePath(sRootPath + @"html-cache\lyrics1");
            CheckMakePath(sRootPath + @"html-cache\lyrics2");
            CheckMakePath(sRootPath + @"lyrics\");
            CheckMakePath(sRootPath + @"pictures\");
            CheckMakePath(sRootPath + @"media\");
            CheckMakePath(sRootPath + @"xml\");
        }

        public static void CheckMakePath(string sPath)
        {
            // Existing folders are left as they are; MkDir runs only for a missing path.
            if (!Directory.Exists(sPath))
                FileSystem.MkDir(sPath);
        }

        #endregion

    }
}
