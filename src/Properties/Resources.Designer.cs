namespace OBDAREN.Properties {
    
    
    /// <summary>
    ///   فئة موارد محددة النوع للبحث عن السلاسل المترجمة وما إلى ذلك.
    /// </summary>
    // هذه الفئة تم إنشاؤها بواسطة الأداة StronglyTypedResourceBuilder
    // تلقائياً من خلال أداة مثل ResGen أو Visual Studio.
    // لإضافة أو إزالة عضو، عدل ملف .ResX ثم أعد تشغيل ResGen
    // باستخدام الخيار /str أو قم بإعادة إنشاء مشروع VS الخاص بك.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   إرجاع مثيل ResourceManager المخزن مؤقتاً بواسطة هذه الفئة.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("OBDAREN.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   تقوم بتجاوز خاصية CurrentUICulture للموضوع الحالي لكافة
        ///   عمليات البحث عن الموارد باستخدام فئة الموارد محددة النوع هذه.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
    }
}
