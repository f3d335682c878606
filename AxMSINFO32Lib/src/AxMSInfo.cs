/*
 * Wraps an ActiveX control as a Windows Forms control so it can sit on a form and be driven from
 * managed code. AxHost creates the control from the class id given to the constructor, then calls
 * AttachInterfaces, which casts the live control to IMSInfo and keeps it in the ocx field. Every
 * property and method forwards to that field. Most throw InvalidActiveXStateException while it is
 * null, but BackColor, Font and ForeColor fall back to the values kept by the base Control, so
 * they can be set before the control exists. Colours and fonts are converted between OLE and
 * System.Drawing forms on every call.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxMSINFO32Lib {
    /// <summary>
    /// The class id here and the string passed to the base constructor must name the same control;
    /// the constructor string is the one AxHost uses to create it.
    /// </summary>
    [AxHost.ClsidAttribute("{273380e8-1438-4b2c-95b0-713284fbc302}")]
    [DesignTimeVisibleAttribute(true)]
    public class AxMSInfo : AxHost {
        /// <summary>
        /// Stays null until AttachInterfaces succeeds, and also stays null if that cast fails
        /// because the exception is caught there; the null check at the top of each member relies
        /// on this.
        /// </summary>
        private MSINFO32Lib.IMSInfo ocx;
        /// <summary>
        /// The class id is passed without braces; AxHost parses it into a Guid before creating the
        /// control.
        /// </summary>
        public AxMSInfo() : 
                base("273380e8-1438-4b2c-95b0-713284fbc302") {
        }
        /// <summary>
        /// Declared virtual rather than override, so it hides Control.AutoSize; code holding this
        /// control through a Control reference reads the base value, not the control's.
        /// </summary>
        [DispIdAttribute(-500)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoSize {
            get {
                if ((this.ocx == null)) {
                    // The exception carries the member name and access kind, so the message shows
                    // which access failed while the control was not attached.
                    throw new AxHost.InvalidActiveXStateException("AutoSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoSize = value;
            }
        }
        /// <summary>
        /// Unlike the throwing properties, this one keeps working before the control is attached by
        /// relying on the base Control's stored colour.
        /// </summary>
        [BrowsableAttribute(true)]
        [DispIdAttribute(-501)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [ComAliasNameAttribute("System.UInt32")]
        public override System.Drawing.Color BackColor {
            get {
                // The control's colour is read only when it is attached and PropsValid returns
                // true; otherwise the base value is returned.
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    // OLE colours hold red in the low byte, so 0x000000FF converts to Color red.
                    return AxHost.GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set {
                // The base value is written first so it is kept even when ocx is still null, and
                // the getter can fall back to it.
                base.BackColor = value;
                if ((this.ocx != null)) {
                    this.ocx.BackColor = AxHost.GetOleColorFromColor(value);
                }
            }
        }
        [DispIdAttribute(-502)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual int BackStyle {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BackStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BackStyle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BackStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BackStyle = value;
            }
        }
        /// <summary>
        /// Has no base fallback, so both get and set throw until the control is attached.
        /// </summary>
        [DispIdAttribute(-503)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color BorderColor {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Converted on every read, so the returned Color is a fresh value and changing it
                // does not touch the control.
                return AxHost.GetColorFromOleColor(this.ocx.BorderColor);
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderColor = AxHost.GetOleColorFromColor(value);
            }
        }
        [DispIdAttribute(-504)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual int BorderStyle {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        [DispIdAttribute(-505)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual int BorderWidth {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderWidth = value;
            }
        }
        /// <summary>
        /// Same fallback pattern as BackColor, with fonts converted in both directions.
        /// </summary>
        [BrowsableAttribute(true)]
        [DispIdAttribute(-512)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [ComAliasNameAttribute("stdole.IFontDisp")]
        public override System.Drawing.Font Font {
            get {
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    return AxHost.GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set {
                base.Font = value;
                if ((this.ocx != null)) {
                    // GetIFontFromFont builds an OLE font from the managed one; the cast matches
                    // the IFontDisp type the interface property takes.
                    this.ocx.Font = ((stdole.IFontDisp)(AxHost.GetIFontFromFont(value)));
                }
            }
        }
        [BrowsableAttribute(true)]
        [DispIdAttribute(-513)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [ComAliasNameAttribute("System.UInt32")]
        public override System.Drawing.Color ForeColor {
            get {
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    return AxHost.GetColorFromOleColor(this.ocx.ForeColor);
                }
                return base.ForeColor;
            }
            set {
                base.ForeColor = value;
                if ((this.ocx != null)) {
                    this.ocx.ForeColor = AxHost.GetOleColorFromColor(value);
                }
            }
        }
        /// <summary>
        /// Read-only, with no setter, and hidden from the property browser by Browsable(false).
        /// </summary>
        [BrowsableAttribute(false)]
        [DispIdAttribute(-515)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [ComAliasNameAttribute("System.Int32")]
        public virtual int Window {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Window", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // The int comes straight from the control; this wrapper does not turn it into a
                // handle type.
                return this.ocx.Window;
            }
        }
        [DispIdAttribute(-519)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual bool BorderVisible {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderVisible", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderVisible", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderVisible = value;
            }
        }
        [DispIdAttribute(-520)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual short Appearance {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Appearance;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Appearance = value;
            }
        }
        /// <summary>
        /// The value is passed through as a plain object in both directions, with no conversion in
        /// this wrapper.
        /// </summary>
        [DispIdAttribute(2)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual object DCO_IUnknown {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DCO_IUnknown", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DCO_IUnknown;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DCO_IUnknown", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DCO_IUnknown = value;
            }
        }
        /// <summary>
        /// The argument is forwarded as an untyped object, so the caller decides which type the
        /// control receives.
        /// </summary>
        public virtual void UpdateDCOProgress(object varPctDone) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("UpdateDCOProgress", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.UpdateDCOProgress(varPctDone);
        }
        /// <summary>
        /// All three strings go to the control unchanged; no checks for null or empty values are
        /// made here.
        /// </summary>
        public virtual void SaveFile(string filename, string computer, string category) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("SaveFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveFile(filename, computer, category);
        }
        /// <summary>
        /// The stream object is handed to the control as given; this wrapper neither opens nor
        /// releases it.
        /// </summary>
        public virtual void SetHistoryStream(MSINFO32Lib.IStream pStream) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("SetHistoryStream", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetHistoryStream(pStream);
        }
        /// <summary>
        /// Called by AxHost once the control exists. Any failure in GetOcx or the cast is swallowed
        /// and ocx stays null, so the problem surfaces later as an InvalidActiveXStateException
        /// from whichever member is used first.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((MSINFO32Lib.IMSInfo)(this.GetOcx()));
            }
            catch (Exception) {
            }
        }
    }
}
