using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace quamenoEdit
{
	internal static class AppInfo
	{
		public static string DirectoryPath => Path.GetDirectoryName(Application.ExecutablePath);

		public static string ProductName => Application.ProductName;

		public static string Title
		{
			get
			{
				var attr = (AssemblyTitleAttribute)Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AssemblyTitleAttribute));
				// A missing or empty title attribute falls back to the executable's file name
				// without extension, so Editor.exe yields Editor.
				return (attr != null && !string.IsNullOrEmpty(attr.Title))
					? attr.Title
					: Path.GetFileNameWithoutExtension(Application.ExecutablePath);
			}
		}

		public static string Copyright
		{
			get
			{
				var attr = (AssemblyCopyrightAttribute)Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AssemblyCopyrightAttribute));
				return attr != null ? attr.Copyright : string.Empty;
			}
		}
	}
}
