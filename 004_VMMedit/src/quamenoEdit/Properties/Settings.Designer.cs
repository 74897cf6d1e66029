using System.CodeDom.Compiler;
using System.Configuration;
using System.Diagnostics;
using System.Drawing;

namespace quamenoEdit.Properties;

[SettingsGroupName("VMMedit.My.MySettings")]
[GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0")]
internal sealed class Settings : ApplicationSettingsBase
{
	private static Settings defaultInstance = (Settings)SettingsBase.Synchronized(new Settings());

	public static Settings Default => defaultInstance;

	[DebuggerNonUserCode]
	[UserScopedSetting]
	[DefaultSettingValue("")]
	public string SourcePath
	{
		get
		{
			return (string)this["SourcePath"];
		}
		set
		{
			this["SourcePath"] = value;
		}
	}

	[DebuggerNonUserCode]
	[UserScopedSetting]
	[DefaultSettingValue("")]
	public string myLayout
	{
		get
		{
			return (string)this["myLayout"];
		}
		set
		{
			this["myLayout"] = value;
		}
	}

	[UserScopedSetting]
	[DefaultSettingValue("False")]
	[DebuggerNonUserCode]
	public bool ShowColGroups
	{
		get
		{
			return (bool)this["ShowColGroups"];
		}
		set
		{
			this["ShowColGroups"] = value;
		}
	}

	[DebuggerNonUserCode]
	[UserScopedSetting]
	[DefaultSettingValue("")]
	public string DataBase
	{
		get
		{
			return (string)this["DataBase"];
		}
		set
		{
			this["DataBase"] = value;
		}
	}

	[UserScopedSetting]
	[DebuggerNonUserCode]
	[DefaultSettingValue("True")]
	public bool DoAnalyzeLength
	{
		get
		{
			return (bool)this["DoAnalyzeLength"];
		}
		set
		{
			this["DoAnalyzeLength"] = value;
		}
	}

	[DefaultSettingValue("0")]
	[UserScopedSetting]
	[DebuggerNonUserCode]
	public int myToolBar
	{
		get
		{
			return (int)this["myToolBar"];
		}
		set
		{
			this["myToolBar"] = value;
		}
	}

	[UserScopedSetting]
	[DefaultSettingValue("False")]
	[DebuggerNonUserCode]
	public bool bCustomAccess
	{
		get
		{
			return (bool)this["bCustomAccess"];
		}
		set
		{
			this["bCustomAccess"] = value;
		}
	}

	[DefaultSettingValue("")]
	[UserScopedSetting]
	[DebuggerNonUserCode]
	public string sPathAccess
	{
		get
		{
			return (string)this["sPathAccess"];
		}
		set
		{
			this["sPathAccess"] = value;
		}
	}

	[DebuggerNonUserCode]
	[DefaultSettingValue("False")]
	[UserScopedSetting]
	public bool bSideBar
	{
		get
		{
			return (bool)this["bSideBar"];
		}
		set
		{
			this["bSideBar"] = value;
		}
	}

	[DebuggerNonUserCode]
	[DefaultSettingValue("")]
	[UserScopedSetting]
	public string LibrarySource
	{
		get
		{
			return (string)this["LibrarySource"];
		}
		set
		{
			this["LibrarySource"] = value;
		}
	}

	[DefaultSettingValue("False")]
	[UserScopedSetting]
	[DebuggerNonUserCode]
	public bool bCustomRowColor
	{
		get
		{
			return (bool)this["bCustomRowColor"];
		}
		set
		{
			this["bCustomRowColor"] = value;
		}
	}

	[UserScopedSetting]
	[DefaultSettingValue("Window")]
	[DebuggerNonUserCode]
	public Color RowColor1
	{
		get
		{
			return (Color)this["RowColor1"];
		}
		set
		{
			this["RowColor1"] = value;
		}
	}

	[UserScopedSetting]
	[DebuggerNonUserCode]
	[DefaultSettingValue("Window")]
	public Color RowColor2
	{
		get
		{
			return (Color)this["RowColor2"];
		}
		set
		{
			this["RowColor2"] = value;
		}
	}

	[DebuggerNonUserCode]
	[DefaultSettingValue("")]
	[UserScopedSetting]
	public string SourcePath2
	{
		get
		{
			return (string)this["SourcePath2"];
		}
		set
		{
			this["SourcePath2"] = value;
		}
	}

	[UserScopedSetting]
	[DebuggerNonUserCode]
	[DefaultSettingValue("")]
	public string myLayoutVideos
	{
		get
		{
			return (string)this["myLayoutVideos"];
		}
		set
		{
			this["myLayoutVideos"] = value;
		}
	}
}
