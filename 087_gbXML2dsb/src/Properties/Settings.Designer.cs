namespace gbXML2dsb.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0.25")]
        public string AdjacencySeparationTolerance {
            get {
                return ((string)(this["AdjacencySeparationTolerance"]));
            }
            set {
                this["AdjacencySeparationTolerance"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5")]
        public string AdjacencyAngularTolerance {
            get {
                return ((string)(this["AdjacencyAngularTolerance"]));
            }
            set {
                this["AdjacencyAngularTolerance"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool CreateStoreyBlocks {
            get {
                return ((bool)(this["CreateStoreyBlocks"]));
            }
            set {
                this["CreateStoreyBlocks"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool GbXMLThermalProperties {
            get {
                return ((bool)(this["GbXMLThermalProperties"]));
            }
            set {
                this["GbXMLThermalProperties"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool AllowOpenManifoldBlocks {
            get {
                return ((bool)(this["AllowOpenManifoldBlocks"]));
            }
            set {
                this["AllowOpenManifoldBlocks"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool ImportAsBuildingBlocks {
            get {
                return ((bool)(this["ImportAsBuildingBlocks"]));
            }
            set {
                this["ImportAsBuildingBlocks"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool ImportShadeSurfaces {
            get {
                return ((bool)(this["ImportShadeSurfaces"]));
            }
            set {
                this["ImportShadeSurfaces"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool MergeCoplanarSurfaces {
            get {
                return ((bool)(this["MergeCoplanarSurfaces"]));
            }
            set {
                this["MergeCoplanarSurfaces"] = value;
            }
        }
    }
}
