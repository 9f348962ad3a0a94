/*
 * Wraps an ActiveX control so it can sit on a Windows Forms form and be driven from .NET code.
 * AxHost creates the COM object from the class id passed to the base constructor. It then calls
 * AttachInterfaces, which casts that object to ICRDesignerCtrl and keeps it in the ocx field.
 * Every public member reads or writes straight through that one field and keeps no value of its
 * own. Until the cast has succeeded, ocx is null and each member throws
 * InvalidActiveXStateException, so callers must wait until the host has created the control before
 * using any member.
 */
namespace AxCRDESIGNERCTRLLib
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// DesignTimeVisible lets the control show on the designer surface. The ClsidAttribute carries
    /// the same class id as the string in the constructor, and AxHost uses it to find the COM
    /// class, so if one is changed the other must change with it.
    /// </summary>
    [DesignTimeVisible(true), AxHost.ClsidAttribute("{f8a2f63e-bf23-4b42-928c-ccb4545286d6}")]
    public class AxCRDesignerCtrl : AxHost
    {
        /// <summary>
        /// Typed interop reference to the created control. It is null until AttachInterfaces
        /// succeeds, and it is the only state the members share; each of them checks it before
        /// forwarding.
        /// </summary>
        private CRDESIGNERCTRLLib.ICRDesignerCtrl ocx;

        /// <summary>
        /// The constructor only records the class id for AxHost and creates nothing, so ocx is
        /// still null when it returns and any member called at this point throws.
        /// </summary>
        public AxCRDesignerCtrl() : base("f8a2f63e-bf23-4b42-928c-ccb4545286d6")
        {
        }

        /// <summary>
        /// AxHost calls this after the underlying COM object exists. It is the only place ocx is
        /// assigned.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // GetOcx returns the created COM object, and the cast throws if that object does
                // not implement ICRDesignerCtrl. The catch drops any exception and leaves ocx
                // null, so such a failure shows up later as InvalidActiveXStateException from the
                // first member used rather than here.
                this.ocx = (CRDESIGNERCTRLLib.ICRDesignerCtrl) this.GetOcx();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Passes reportName to the control unchanged. Nothing here checks for a null or empty
        /// name, so such input reaches the control as is.
        /// </summary>
        public virtual void SaveReport(string reportName)
        {
            // Every member repeats this guard. A null ocx means the control is not yet created or
            // the attach failed, and ActiveXInvokeKind tells the exception whether a method call,
            // a property get or a property set was refused.
            if ((this.ocx == null))
            {
                throw new InvalidActiveXStateException("SaveReport", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SaveReport(reportName);
        }

        /// <summary>
        /// DispId 1 ties this property to the control's dispatch member 1. Hidden keeps the
        /// designer from writing its value into generated form code, so a value chosen at design
        /// time is not saved and must be set in code once the control exists. The properties below
        /// carry the same pair of attributes.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1)]
        public virtual bool DisplayFieldView
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayFieldView", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayFieldView;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayFieldView", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayFieldView = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(2)]
        public virtual bool DisplayToolbar
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayToolbar", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayToolbar;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayToolbar", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayToolbar = value;
            }
        }

        /// <summary>
        /// The attributes are listed in a different order from the neighbouring properties, which
        /// has no effect. Like the others, this property is a plain pass-through that forwards the
        /// bool both ways.
        /// </summary>
        [DispId(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool UseIndexForSpeed
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("UseIndexForSpeed", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UseIndexForSpeed;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("UseIndexForSpeed", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UseIndexForSpeed = value;
            }
        }

        /// <summary>
        /// TranslateDosStrings and TranslateDosMemos below are separate flags, each forwarded on
        /// its own. Setting one does not touch the other here.
        /// </summary>
        [DispId(4), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool TranslateDosStrings
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("TranslateDosStrings", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TranslateDosStrings;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("TranslateDosStrings", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TranslateDosStrings = value;
            }
        }

        [DispId(5), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool TranslateDosMemos
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("TranslateDosMemos", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TranslateDosMemos;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("TranslateDosMemos", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TranslateDosMemos = value;
            }
        }

        /// <summary>
        /// The type is the enum from the interop library, so values reach the control without
        /// conversion. The wrapper does not check that a value is a defined member of that enum,
        /// and a cast integer passes through as well.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(6)]
        public virtual CRDESIGNERCTRLLib.CRConvertDateTimeType ConvertDateTimeType
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("ConvertDateTimeType", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ConvertDateTimeType;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("ConvertDateTimeType", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ConvertDateTimeType = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(7)]
        public virtual bool ConvertNullFieldToDefault
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("ConvertNullFieldToDefault", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ConvertNullFieldToDefault;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("ConvertNullFieldToDefault", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ConvertNullFieldToDefault = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(8)]
        public virtual bool CaseInsensitiveSQLData
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("CaseInsensitiveSQLData", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CaseInsensitiveSQLData;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("CaseInsensitiveSQLData", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CaseInsensitiveSQLData = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(9)]
        public virtual bool VerifyOnEveryPrint
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("VerifyOnEveryPrint", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VerifyOnEveryPrint;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("VerifyOnEveryPrint", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.VerifyOnEveryPrint = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(10)]
        public virtual bool DisplayRulers
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayRulers", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayRulers;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayRulers", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayRulers = value;
            }
        }

        /// <summary>
        /// Dispatch ids here do not follow declaration order: 12, 13 and 14 come before 11 further
        /// down. Calls bind by id, so reordering or moving members is harmless, but changing an id
        /// would bind to a different control member.
        /// </summary>
        [DispId(12), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool EnableSnapToGrid
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("EnableSnapToGrid", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EnableSnapToGrid;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("EnableSnapToGrid", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EnableSnapToGrid = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(13)]
        public virtual bool DisplayGrid
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayGrid", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayGrid;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayGrid", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayGrid = value;
            }
        }

        /// <summary>
        /// The float is forwarded with no range check. Zero, negative or very large values all
        /// reach the control, and nothing here clamps or rejects them.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(14)]
        public virtual float GridSize
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("GridSize", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.GridSize;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("GridSize", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GridSize = value;
            }
        }

        /// <summary>
        /// Declared after GridSize but carries dispatch id 11. It follows the same guard and
        /// forwarding as the other bool flags.
        /// </summary>
        [DispId(11), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool DisplayHiddenSections
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayHiddenSections", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayHiddenSections;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("DisplayHiddenSections", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayHiddenSections = value;
            }
        }

        /// <summary>
        /// Has only a getter, so it is read-only from .NET. Unlike the other properties,
        /// Browsable(false) also hides it from the property grid.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(16), Browsable(false)]
        public virtual object ReportInfoStream
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("ReportInfoStream", ActiveXInvokeKind.PropertyGet);
                }
                // Returns the raw object the interop layer gives for this member, with no
                // wrapping, so callers must cast it to whatever they expect.
                return this.ocx.ReportInfoStream;
            }
        }

        /// <summary>
        /// 0x11 is dispatch id 17. The property is typed as object, so the getter returns whatever
        /// the control currently holds.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x11)]
        public virtual object ReportObject
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("ReportObject", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReportObject;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("ReportObject", ActiveXInvokeKind.PropertySet);
                }
                // Any object is accepted here and handed on without a type check, so whether a
                // given value is usable is decided by the control, not by this wrapper.
                this.ocx.ReportObject = value;
            }
        }

        /// <summary>
        /// 0x12 is dispatch id 18. This flag uses the same null guard and direct forwarding as
        /// every other property in the class.
        /// </summary>
        [DispId(0x12), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool EnableHelp
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("EnableHelp", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EnableHelp;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new InvalidActiveXStateException("EnableHelp", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EnableHelp = value;
            }
        }
    }
}
