namespace Kamu.Properties {
    /// <summary>
    ///   Bu sınıfı yazı tabanlı vb... kaynaklarınızı aramak ve etrafında dolaşmak için kullanın.
    /// </summary>
    // Bu sınıf ResGen veya Visual Studio tarafından, ResGen çalıştırıldı gibi otomatik olarak üretildi.
    // Bir üye eklemek veya kaldırmak için ya .ResX dosyasını düzenleyip sonra ResGen'i tekrar çalıştırın,
    // ya da VS projenizi yeniden ayarlayın.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        /// <summary>
        /// Created on first access by the ResourceManager getter and reused for every later lookup.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;
        
        /// <summary>
        /// Stays null until Culture is set; a null culture makes lookups use the current thread's
        /// UI culture.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Bu sınıfın kullandığı önbelleğe alınmış ResourceManager örneğini döndürür.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                // The manager is built lazily, so nothing is loaded until the first resource is
                // requested.
                if (object.ReferenceEquals(resourceMan, null)) {
                    // The base name must match the embedded resource name, or every lookup will
                    // fail to find its entries.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Kamu.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Tüm kaynak aramaları için geçerli iş parçacığı CurrentUICulture özelliğini geçersiz kılar.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                // Setting this changes every later lookup made through this class, not only one
                // call.
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Hata ifadesine benzer yerelleştirilmiş bir dize arar.
        /// </summary>
        internal static string Hata {
            get {
                // This text is used as the caption of the error message boxes in the tree control.
                return ResourceManager.GetString("Hata", resourceCulture);
            }
        }
    }
}
