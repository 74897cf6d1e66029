namespace VMMSHOW.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.Configuration.SettingsGroupNameAttribute("VMMSHOW.My.MySettings")]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 20.25pt")]
        public global::System.Drawing.Font TitleFont {
            get {
                return ((global::System.Drawing.Font)(this["TitleFont"]));
            }
            set {
                this["TitleFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 15.75pt")]
        public global::System.Drawing.Font SubTitleFont {
            get {
                return ((global::System.Drawing.Font)(this["SubTitleFont"]));
            }
            set {
                this["SubTitleFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 14.25pt")]
        public global::System.Drawing.Font DBTextFont {
            get {
                return ((global::System.Drawing.Font)(this["DBTextFont"]));
            }
            set {
                this["DBTextFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 14.25pt")]
        public global::System.Drawing.Font LNTextFont {
            get {
                return ((global::System.Drawing.Font)(this["LNTextFont"]));
            }
            set {
                this["LNTextFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 24pt")]
        public global::System.Drawing.Font TickerFont {
            get {
                return ((global::System.Drawing.Font)(this["TickerFont"]));
            }
            set {
                this["TickerFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 18pt")]
        public global::System.Drawing.Font TitleSmallFont {
            get {
                return ((global::System.Drawing.Font)(this["TitleSmallFont"]));
            }
            set {
                this["TitleSmallFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 14.25pt")]
        public global::System.Drawing.Font DBFieldFont {
            get {
                return ((global::System.Drawing.Font)(this["DBFieldFont"]));
            }
            set {
                this["DBFieldFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 24pt")]
        public global::System.Drawing.Font CurtainFont {
            get {
                return ((global::System.Drawing.Font)(this["CurtainFont"]));
            }
            set {
                this["CurtainFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Tahoma, 15.75pt")]
        public global::System.Drawing.Font CurtainSubTitleFont {
            get {
                return ((global::System.Drawing.Font)(this["CurtainSubTitleFont"]));
            }
            set {
                this["CurtainSubTitleFont"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public int RunCount {
            get {
                return ((int)(this["RunCount"]));
            }
            set {
                this["RunCount"] = value;
            }
        }
    }
}
