using System.IO;
using Microsoft.VisualBasic;

namespace VMMSHOW
{
	internal static class modTasks
	{

        #region Public functions

        public static void CheckPaths()
        {
            // The root is created first, before the paths that sit below it.
            CheckMakePath("c:\\AMPS\\");

            // RootPath from the ini is concatenated directly, so it must end with a backslash.
            var buffer = Module1.objQuamenoIni.GetString("System", "RootPath", "C:\\AMPS\\quameno\\");
            CheckMakePath(@"C:\AMPS\vmmart\banners\");
            CheckMakePath(@"C:\AMPS\vmmart\backgrounds-announce\");
            CheckMakePath(@"C:\AMPS\vmmart\backgrounds\");
            CheckMakePath(@"C:\AMPS\vmmart\extra\");
            CheckMakePath(buffer + @"html-cache\");
            CheckMakePath(buffer + @"html-cache\lyrics1");
            CheckMakePath(buffer + @"html-cache\lyrics2");
            CheckMakePath(buffer + @"lyrics\");
            CheckMakePath(buffer + @"pictures\");
            CheckMakePath(buffer + @"media\");
            CheckMakePath(buffer + @"xml\");
        }

        public static void CheckMakePath(string sPath)
        {
            // Missing parent folders are also created, so nested paths need no separate call.
            if (!Directory.Exists(sPath))
                FileSystem.MkDir(sPath);
        }

        #endregion

    }
}
