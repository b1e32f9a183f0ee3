/*
 * Stores a block of display settings as twelve simple values in private fields and seventeen
 * appearance slots held by the inherited appearance manager. Each simple value has three parts.
 * Its setter compares, validates enums, stores and notifies. Its ShouldSerializeX compares the
 * field with a stored default, and its ResetX assigns that default back through the setter. Each
 * appearance property casts its enum id to an int slot index, so ids must follow their order in
 * AppearanceManagerPropIds. GetObjectData writes only non-default values by name, and the
 * SerializationInfo constructor reads them back into the fields.
 */
namespace Synetors.Win.UltraWinRadialMenu
{
    using Synetors.Win;
    using Synetors.Win.UltraWinRadialMenu.Internal;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.Serialization;
    using System.Security.Permissions;
    using Synetors.Shared;
    using Synetors.Shared.Serialization;

    /// <summary>
    /// ExpandableObjectConverter lets a property grid show this object as an expandable node under
    /// its owner. [Serializable], together with the SerializationInfo constructor and
    /// GetObjectData, gives the custom serialization round trip. The class holds border styles,
    /// gauge colours, value-label settings, the tooltip switch and 17 appearance slots. Each simple
    /// setting starts at an unset value (Default, Color.Empty or null) and is saved only when it
    /// differs from it.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter)), Serializable]
    public class ToolSettings : SubObjectBaseWithAppearanceManager
    {
        /// <summary>
        /// The *Resolved colours are the concrete counterparts kept alongside the stored defaults.
        /// The ShouldSerialize* and Reset* methods compare against and restore the stored
        /// Color.Empty values, never these.
        /// </summary>
        internal static readonly Color DEFAULT_NumericGaugeToolTrackColor1Resolved = Color.Transparent;
        /// <summary>
        /// Color.FromArgb with three arguments sets alpha to 255, so this and the next three
        /// resolved colours are fully opaque. The resolved first track colour, Color.Transparent,
        /// has alpha 0.
        /// </summary>
        internal static readonly Color DEFAULT_NumericGaugeToolTrackColor2Resolved = Color.FromArgb(0xbf, 0x7b, 0xb0);
        internal static readonly Color DEFAULT_NumericGaugeToolTickmarkColorResolved = Color.FromArgb(0xcd, 0x99, 0xc2);
        internal static readonly Color DEFAULT_NumericGaugeToolHotTrackNeedleColorResolved = Color.FromArgb(0xd9, 0xae, 0xd1);
        internal static readonly Color DEFAULT_NumericGaugeToolValueNeedleColorResolved = Color.FromArgb(0x8a, 0x3b, 0x7c);
        /// <summary>
        /// The stored colour defaults are Color.Empty. System.Drawing.Color equality compares name
        /// and kind as well as ARGB. So Color.FromArgb(0, 0, 0, 0) is not equal to Color.Empty,
        /// counts as set, and is serialized.
        /// </summary>
        internal static readonly Color DEFAULT_NumericGaugeToolTrackColor1 = Color.Empty;
        /// <summary>
        /// This Empty value and the others around it each serve three roles for their colour: field
        /// initializer, the value its ShouldSerialize method compares against, and the value its
        /// Reset method assigns through the setter. Changing one constant changes all three
        /// behaviours for that colour at once.
        /// </summary>
        internal static readonly Color DEFAULT_NumericGaugeToolTrackColor2 = Color.Empty;
        internal static readonly Color DEFAULT_NumericGaugeToolTickmarkColor = Color.Empty;
        internal static readonly Color DEFAULT_NumericGaugeToolHotTrackNeedleColor = Color.Empty;
        internal static readonly Color DEFAULT_NumericGaugeToolValueNeedleColor = Color.Empty;
        /// <summary>
        /// The stored border default is UIElementBorderStyle.Default. The *Resolved constants give
        /// a concrete style next to it: None for BorderStyle, Solid for the inner and outer
        /// borders.
        /// </summary>
        private const UIElementBorderStyle DEFAULT_BorderStyle = UIElementBorderStyle.Default;
        /// <summary>
        /// This is internal, while DEFAULT_BorderStyle is private. Other code in the assembly can
        /// read the concrete None style, but only this class compares against or restores the
        /// stored Default.
        /// </summary>
        internal const UIElementBorderStyle DEFAULT_BorderStyleResolved = UIElementBorderStyle.None;
        /// <summary>
        /// This starts equal to DEFAULT_BorderStyle, so on a freshly built object
        /// ShouldSerializeBorderStyle returns false and GetObjectData writes no BorderStyle entry.
        /// </summary>
        private UIElementBorderStyle borderStyle = UIElementBorderStyle.Default;
        private const UIElementBorderStyle DEFAULT_BorderStyleInner = UIElementBorderStyle.Default;
        /// <summary>
        /// The inner and outer borders use the same pairing as BorderStyle: a private stored
        /// default of Default and an internal resolved value, here Solid.
        /// </summary>
        internal const UIElementBorderStyle DEFAULT_BorderStyleInnerResolved = UIElementBorderStyle.Solid;
        /// <summary>
        /// This starts at Default, so ShouldSerializeBorderStyleInner stays false until the setter
        /// stores some other style.
        /// </summary>
        private UIElementBorderStyle borderStyleInner = UIElementBorderStyle.Default;
        private const UIElementBorderStyle DEFAULT_BorderStyleOuter = UIElementBorderStyle.Default;
        internal const UIElementBorderStyle DEFAULT_BorderStyleOuterResolved = UIElementBorderStyle.Solid;
        /// <summary>
        /// Assigning Solid through BorderStyleOuter stores Solid. That differs from Default, so
        /// ShouldSerializeBorderStyleOuter becomes true even though Solid is also the resolved
        /// value.
        /// </summary>
        private UIElementBorderStyle borderStyleOuter = UIElementBorderStyle.Default;
        /// <summary>
        /// null means no offset has been set. new Point(0, 0) is a value, not null, so assigning it
        /// makes ShouldSerializeNumericToolValueLabelOffset return true and the offset is saved.
        /// </summary>
        internal static readonly Point? DEFAULT_NumericToolValueLabelOffset = null;
        /// <summary>
        /// This is internal, unlike the private DEFAULT_ShowToolTips, so other code in the assembly
        /// can compare against the label visibility default directly.
        /// </summary>
        internal const DefaultableBoolean DEFAULT_NumericToolValueLabelVisible = DefaultableBoolean.Default;
        /// <summary>
        /// This starts at the stored default, so on a new object the label visibility is neither
        /// saved nor reported as set.
        /// </summary>
        private DefaultableBoolean numericToolValueLabelVisible = DefaultableBoolean.Default;
        private const DefaultableBoolean DEFAULT_ShowToolTips = DefaultableBoolean.Default;
        /// <summary>
        /// This follows the same pattern as the label visibility: Default means unset, and any
        /// other DefaultableBoolean member makes ShouldSerializeShowToolTips true and gets the
        /// value written by GetObjectData.
        /// </summary>
        private DefaultableBoolean showToolTips = DefaultableBoolean.Default;
        /// <summary>
        /// No resolved counterpart is declared for this colour, unlike the five gauge colours
        /// above, so Color.Empty is the only default it has.
        /// </summary>
        internal static readonly Color DEFAULT_ColorToolReplaceableColor = Color.Empty;
        /// <summary>
        /// C# runs field initializers before the base constructor call in either constructor. Both
        /// construction paths therefore start from these defaults before any base code runs.
        /// </summary>
        private Color numericGaugeToolTrackColor1 = DEFAULT_NumericGaugeToolTrackColor1;
        private Color numericGaugeToolTrackColor2 = DEFAULT_NumericGaugeToolTrackColor2;
        private Color numericGaugeToolTickmarkColor = DEFAULT_NumericGaugeToolTickmarkColor;
        private Color numericGaugeToolHotTrackNeedleColor = DEFAULT_NumericGaugeToolHotTrackNeedleColor;
        private Color numericGaugeToolValueNeedleColor = DEFAULT_NumericGaugeToolValueNeedleColor;
        /// <summary>
        /// This starts as null, so the lifted comparisons in the offset property and its
        /// ShouldSerialize method treat a fresh object as having no offset at all.
        /// </summary>
        private Point? numericToolValueLabelOffset = DEFAULT_NumericToolValueLabelOffset;
        private Color colorToolReplaceableColor = DEFAULT_ColorToolReplaceableColor;

        /// <summary>
        /// Only the base receives the collection. Every field here keeps its initializer, so each
        /// of the twelve simple ShouldSerialize checks returns false until a setter runs, and
        /// construction raises no change notification from this class.
        /// </summary>
        internal ToolSettings(AppearancesCollection appearances) : base(appearances)
        {
        }

        /// <summary>
        /// The base constructor runs first and reads its own entries from the same
        /// SerializationInfo. The loop below then walks every entry again, so base entries also
        /// pass through the switch, and one whose name matches none of the cases is ignored.
        /// </summary>
        internal ToolSettings(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            // Every saved entry is optional. GetObjectData leaves out settings that equal their
            // defaults, so these fields start at the defaults, and a missing entry comes back as
            // the default value.
            this.numericGaugeToolTrackColor1 = DEFAULT_NumericGaugeToolTrackColor1;
            this.numericGaugeToolTrackColor2 = DEFAULT_NumericGaugeToolTrackColor2;
            this.numericGaugeToolTickmarkColor = DEFAULT_NumericGaugeToolTickmarkColor;
            this.numericGaugeToolHotTrackNeedleColor = DEFAULT_NumericGaugeToolHotTrackNeedleColor;
            this.numericGaugeToolValueNeedleColor = DEFAULT_NumericGaugeToolValueNeedleColor;
            // The three border styles and the two DefaultableBoolean fields are not assigned again
            // here, because their field initializers already hold Default before this body runs.
            this.numericToolValueLabelOffset = DEFAULT_NumericToolValueLabelOffset;
            this.colorToolReplaceableColor = DEFAULT_ColorToolReplaceableColor;
            // Entries are matched by name. An unknown name falls through the switch and is
            // ignored, and if a name appears twice the last value wins. Each name here must stay
            // identical to the one written in GetObjectData.
            foreach (SerializationEntry entry in info)
            {
                // A C# switch on a string compares ordinally and is case-sensitive. A key saved as
                // borderStyle would not match the BorderStyle case, and that setting would load as
                // its default.
                switch (entry.Name)
                {
                    case "BorderStyle":
                        // Restored values are written into the fields, not through the property
                        // setters. So neither ValidateEnum nor NotifyPropChange runs for anything
                        // read here.
                        Utils.DeserializeProperty<UIElementBorderStyle>(entry, ref this.borderStyle);
                        break;

                    case "BorderStyleInner":
                        // The field is passed by ref, so the helper writes into it directly, in
                        // the same way as for BorderStyle above. The type argument matches the
                        // UIElementBorderStyle value that GetObjectData wrote under this name.
                        Utils.DeserializeProperty<UIElementBorderStyle>(entry, ref this.borderStyleInner);
                        break;

                    case "BorderStyleOuter":
                        Utils.DeserializeProperty<UIElementBorderStyle>(entry, ref this.borderStyleOuter);
                        break;

                    case "ColorToolReplaceableColor":
                        // The colour entries use the Color type argument. This matches the Color
                        // property values that GetObjectData passes for the same names.
                        Utils.DeserializeProperty<Color>(entry, ref this.colorToolReplaceableColor);
                        break;

                    case "NumericGaugeToolHotTrackNeedleColor":
                        Utils.DeserializeProperty<Color>(entry, ref this.numericGaugeToolHotTrackNeedleColor);
                        break;

                    case "NumericGaugeToolTickmarkColor":
                        Utils.DeserializeProperty<Color>(entry, ref this.numericGaugeToolTickmarkColor);
                        break;

                    case "NumericGaugeToolTrackColor1":
                        Utils.DeserializeProperty<Color>(entry, ref this.numericGaugeToolTrackColor1);
                        break;

                    case "NumericGaugeToolTrackColor2":
                        Utils.DeserializeProperty<Color>(entry, ref this.numericGaugeToolTrackColor2);
                        break;

                    case "NumericGaugeToolValueNeedleColor":
                        Utils.DeserializeProperty<Color>(entry, ref this.numericGaugeToolValueNeedleColor);
                        break;

                    case "NumericToolValueLabelOffset":
                        // The type argument is Point?, matching the NumericToolValueLabelOffset
                        // property type. GetObjectData writes this entry only when the offset is
                        // not null, so a stream it produced holds an actual point here, for
                        // example (0, 0).
                        Utils.DeserializeProperty<Point?>(entry, ref this.numericToolValueLabelOffset);
                        break;

                    case "NumericToolValueLabelVisible":
                        Utils.DeserializeProperty<DefaultableBoolean>(entry, ref this.numericToolValueLabelVisible);
                        break;

                    case "ShowToolTips":
                        Utils.DeserializeProperty<DefaultableBoolean>(entry, ref this.showToolTips);
                        break;
                }
            }
        }

        /// <summary>
        /// This only defers to the base; the class adds no state of its own to release.
        /// </summary>
        public override void Dispose()
        {
            base.Dispose();
        }

        /// <summary>
        /// LinkDemand means any caller linking to this method needs the SerializationFormatter
        /// permission.
        /// </summary>
        [SecurityPermission(SecurityAction.LinkDemand, Flags=SecurityPermissionFlag.SerializationFormatter)]
        protected override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // The base data goes in first, then only the settings that differ from their defaults.
            // An object left entirely at defaults adds no entries of its own.
            base.GetObjectData(info, context);
            // Each key written here must match a case in the deserialization constructor. A key
            // that differs is skipped without error on load, and that setting falls back to its
            // default.
            if (this.ShouldSerializeBorderStyle())
            {
                // The value is read through the BorderStyle getter, which returns the field as it
                // is. The entry therefore holds exactly the enum stored in borderStyle.
                Utils.SerializeProperty(info, "BorderStyle", this.BorderStyle);
            }
            if (this.ShouldSerializeBorderStyleInner())
            {
                Utils.SerializeProperty(info, "BorderStyleInner", this.BorderStyleInner);
            }
            if (this.ShouldSerializeBorderStyleOuter())
            {
                Utils.SerializeProperty(info, "BorderStyleOuter", this.BorderStyleOuter);
            }
            if (this.ShouldSerializeColorToolReplaceableColor())
            {
                // This is written only when the colour is not Color.Empty. For example, after
                // ColorToolReplaceableColor is set to Color.Red, this block writes one entry named
                // ColorToolReplaceableColor holding Color.Red.
                Utils.SerializeProperty(info, "ColorToolReplaceableColor", this.ColorToolReplaceableColor);
            }
            if (this.ShouldSerializeNumericGaugeToolHotTrackNeedleColor())
            {
                Utils.SerializeProperty(info, "NumericGaugeToolHotTrackNeedleColor", this.NumericGaugeToolHotTrackNeedleColor);
            }
            if (this.ShouldSerializeNumericGaugeToolTickmarkColor())
            {
                Utils.SerializeProperty(info, "NumericGaugeToolTickmarkColor", this.NumericGaugeToolTickmarkColor);
            }
            if (this.ShouldSerializeNumericGaugeToolTrackColor1())
            {
                // A TrackColor1 set to Color.Transparent is still written here, even though it
                // equals the resolved default, because the check compares with Color.Empty.
                Utils.SerializeProperty(info, "NumericGaugeToolTrackColor1", this.NumericGaugeToolTrackColor1);
            }
            if (this.ShouldSerializeNumericGaugeToolTrackColor2())
            {
                Utils.SerializeProperty(info, "NumericGaugeToolTrackColor2", this.NumericGaugeToolTrackColor2);
            }
            if (this.ShouldSerializeNumericGaugeToolValueNeedleColor())
            {
                Utils.SerializeProperty(info, "NumericGaugeToolValueNeedleColor", this.NumericGaugeToolValueNeedleColor);
            }
            if (this.ShouldSerializeNumericToolValueLabelOffset())
            {
                // This is reached only when the offset has a value, because
                // ShouldSerializeNumericToolValueLabelOffset is a lifted comparison with null. An
                // offset of (0, 0) is written here, and null is never written.
                Utils.SerializeProperty(info, "NumericToolValueLabelOffset", this.NumericToolValueLabelOffset);
            }
            if (this.ShouldSerializeNumericToolValueLabelVisible())
            {
                // Any DefaultableBoolean member other than Default reaches this call. Default
                // itself is never written, and on load it comes back from the field initializer.
                Utils.SerializeProperty(info, "NumericToolValueLabelVisible", this.NumericToolValueLabelVisible);
            }
            if (this.ShouldSerializeShowToolTips())
            {
                // This is the last of the twelve keys written here. The order of these blocks does
                // not matter on load, because the constructor matches each entry by name.
                Utils.SerializeProperty(info, "ShowToolTips", this.ShowToolTips);
            }
        }

        /// <summary>
        /// Each Reset* goes through a property setter or the appearance manager. For the simple
        /// settings, a notification is raised only where the value actually changes.
        /// </summary>
        public override void Reset()
        {
            // The base is reset first, then the seventeen appearance slots and the twelve simple
            // settings. Each local call touches only its own field or slot, so the final state
            // does not depend on their order. Only the order of notifications does.
            base.Reset();
            // Appearance slots are reset through the appearance manager, not by assigning a value
            // to the property.
            this.ResetAppearance();
            this.ResetBorderStyle();
            this.ResetBorderStyleInner();
            this.ResetBorderStyleOuter();
            this.ResetCenterButtonAppearance();
            this.ResetCenterBackButtonAppearance();
            this.ResetCenterToggleButtonAppearance();
            this.ResetCenterButtonHotTrackAppearance();
            this.ResetCenterBackButtonHotTrackAppearance();
            this.ResetCenterToggleButtonHotTrackAppearance();
            this.ResetColorToolReplaceableColor();
            this.ResetDrillDownButtonAppearance();
            this.ResetDrillDownButtonHotTrackAppearance();
            this.ResetHotTrackAppearance();
            this.ResetInnerToolAreaAppearance();
            this.ResetInnerToolAreaCheckedAppearance();
            this.ResetInnerToolAreaHotTrackAppearance();
            this.ResetNumericGaugeToolHotTrackNeedleColor();
            this.ResetNumericGaugeToolTickmarkColor();
            this.ResetNumericGaugeToolTickmarkLabelAppearance();
            this.ResetNumericGaugeToolTrackColor1();
            this.ResetNumericGaugeToolTrackColor2();
            this.ResetNumericGaugeToolValueNeedleColor();
            this.ResetNumericToolValueAppearance();
            this.ResetNumericToolValueLabelVisible();
            this.ResetNumericToolValueLabelOffset();
            this.ResetShowToolTips();
            this.ResetToolTipAppearance();
            this.ResetValueListAppearance();
        }

        /// <summary>
        /// All twelve simple settings and all seventeen appearance slots appear in this chain, the
        /// same set that Reset restores, though in a different order. The order only decides how
        /// far the chain runs before it stops at the first true.
        /// </summary>
        public override bool ShouldSerialize()
        {
            // This returns true as soon as any one setting or appearance differs from its default,
            // and the || chain stops evaluating at that point.
            return base.ShouldSerialize() || this.ShouldSerializeAppearance() || this.ShouldSerializeBorderStyle()
                || this.ShouldSerializeBorderStyleInner() || this.ShouldSerializeBorderStyleOuter()
                || this.ShouldSerializeCenterButtonAppearance()
                || this.ShouldSerializeCenterButtonHotTrackAppearance()
                || this.ShouldSerializeColorToolReplaceableColor()
                || this.ShouldSerializeDrillDownButtonAppearance()
                || this.ShouldSerializeDrillDownButtonHotTrackAppearance()
                || this.ShouldSerializeHotTrackAppearance() || this.ShouldSerializeInnerToolAreaAppearance()
                || this.ShouldSerializeInnerToolAreaCheckedAppearance()
                || this.ShouldSerializeInnerToolAreaHotTrackAppearance()
                || this.ShouldSerializeNumericGaugeToolHotTrackNeedleColor()
                || this.ShouldSerializeNumericGaugeToolTickmarkColor()
                || this.ShouldSerializeNumericGaugeToolTickmarkLabelAppearance()
                || this.ShouldSerializeNumericGaugeToolTrackColor1()
                || this.ShouldSerializeNumericGaugeToolTrackColor2()
                || this.ShouldSerializeNumericGaugeToolValueNeedleColor()
                || this.ShouldSerializeNumericToolValueAppearance()
                || this.ShouldSerializeNumericToolValueLabelVisible()
                || this.ShouldSerializeNumericToolValueLabelOffset() || this.ShouldSerializeShowToolTips()
                || this.ShouldSerializeToolTipAppearance() || this.ShouldSerializeValueListAppearance()
                || this.ShouldSerializeCenterBackButtonAppearance() || this.ShouldSerializeCenterToggleButtonAppearance()
                || this.ShouldSerializeCenterBackButtonHotTrackAppearance() || this.ShouldSerializeCenterToggleButtonHotTrackAppearance();
        }

        /// <summary>
        /// The getter goes through the GetAppearance helper, and the setter goes straight to
        /// AppearanceManager.SetAppearance. Both cast ToolSettingsPropertyIds.Appearance to the
        /// same int, so they address the same slot. DesignerSerializationVisibility.Visible lets
        /// the designer write the value out.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedCategory("LC_Appearance")]
        public Synetors.Win.AppearanceBase Appearance
        {
            get
            {
                // Slot 0, the first id in AppearanceManagerPropIds.
                return this.GetAppearance(ToolSettingsPropertyIds.Appearance);
            }
            set
            {
                // The value is handed to the manager with no check in this class, so what an
                // assignment of null does is decided by SetAppearance.
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.Appearance, value);
            }
        }

        /// <summary>
        /// Browsable(false) and Hidden keep this read-only flag out of the property grid and out of
        /// designer-generated code.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasAppearance
        {
            get
            {
                // This reads slot 0, the same slot as the Appearance property, through the
                // GetHasAppearance helper.
                return this.GetHasAppearance(ToolSettingsPropertyIds.Appearance);
            }
        }

        /// <summary>
        /// This is protected internal rather than public. The designer's name-based lookup also
        /// searches non-public methods, so it still finds it.
        /// </summary>
        protected internal bool ShouldSerializeAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.Appearance);
        }

        /// <summary>
        /// EditorBrowsable(Advanced) keeps this reset visible in code completion when advanced
        /// members are shown. The simple settings' Reset methods use Never and stay hidden.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetAppearance()
        {
            // This reset is delegated to the manager for slot 0 instead of assigning a value
            // through the Appearance setter.
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.Appearance);
        }

        /// <summary>
        /// No DefaultValue attribute is declared. The property grid instead relies on
        /// ShouldSerializeBorderStyle and ResetBorderStyle, which it finds by name, to decide bold
        /// display and whether Reset is offered.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_BorderStyle"), LocalizedCategory("LC_Appearance")]
        public UIElementBorderStyle BorderStyle
        {
            get
            {
                return this.borderStyle;
            }
            set
            {
                // The equality check comes first, so assigning the current value neither validates
                // nor raises a notification.
                if (this.borderStyle != value)
                {
                    // Validation runs before the write and the notification. If ValidateEnum
                    // throws, the field and listeners keep the previous value.
                    RadialMenuUtilities.ValidateEnum("BorderStyle", typeof(UIElementBorderStyle), value);
                    this.borderStyle = value;
                    // The notification comes last, after the field already holds the new style, so
                    // a listener that reads BorderStyle during the notification sees the new
                    // value.
                    base.NotifyPropChange(ToolSettingsPropertyIds.BorderStyle);
                }
            }
        }

        /// <summary>
        /// The Windows Forms designer finds ShouldSerializeX and ResetX by name through reflection.
        /// EditorBrowsable(Never) only hides them from code completion.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeBorderStyle()
        {
            // Only the stored Default counts as unset. Choosing None explicitly, the same style as
            // DEFAULT_BorderStyleResolved, still differs from Default and is saved.
            return this.borderStyle != DEFAULT_BorderStyle;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetBorderStyle()
        {
            // The reset goes through the setter, so it raises the same notification as a user edit
            // when the value changes and none when it was already the default.
            this.BorderStyle = DEFAULT_BorderStyle;
        }

        /// <summary>
        /// This mirrors BorderStyle, with the same compare, validate, store and notify steps, its
        /// own field and its own BorderStyleInner notification id.
        /// </summary>
        [LocalizedCategory("LC_Appearance"), LocalizedDescription("LD_ToolSettings_P_BorderStyleInner")]
        public UIElementBorderStyle BorderStyleInner
        {
            get
            {
                return this.borderStyleInner;
            }
            set
            {
                if (this.borderStyleInner != value)
                {
                    RadialMenuUtilities.ValidateEnum("BorderStyleInner", typeof(UIElementBorderStyle), value);
                    this.borderStyleInner = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.BorderStyleInner);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeBorderStyleInner()
        {
            // This returns true for any style other than Default, including Solid, which equals
            // DEFAULT_BorderStyleInnerResolved.
            return this.borderStyleInner != DEFAULT_BorderStyleInner;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetBorderStyleInner()
        {
            // If the field holds Solid, this validates Default, stores it and notifies
            // BorderStyleInner. If the field already holds Default, the setter's equality check
            // stops it and nothing happens.
            this.BorderStyleInner = DEFAULT_BorderStyleInner;
        }

        /// <summary>
        /// This is the third use of the border pattern, for the outer border, with its own field,
        /// default constants and notification id.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_BorderStyleOuter"), LocalizedCategory("LC_Appearance")]
        public UIElementBorderStyle BorderStyleOuter
        {
            get
            {
                return this.borderStyleOuter;
            }
            set
            {
                if (this.borderStyleOuter != value)
                {
                    RadialMenuUtilities.ValidateEnum("BorderStyleOuter", typeof(UIElementBorderStyle), value);
                    this.borderStyleOuter = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.BorderStyleOuter);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeBorderStyleOuter()
        {
            // This follows the same rule as the inner border: only Default is unset, so an
            // explicit Solid is saved.
            return this.borderStyleOuter != DEFAULT_BorderStyleOuter;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetBorderStyleOuter()
        {
            this.BorderStyleOuter = DEFAULT_BorderStyleOuter;
        }

        /// <summary>
        /// As with Appearance, reading and writing share one int slot: the position of
        /// CenterButtonAppearance in AppearanceManagerPropIds, which is 2.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_CenterButtonAppearance"), LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Synetors.Win.AppearanceBase CenterButtonAppearance
        {
            get
            {
                // Slots 2 to 7 are the centre button appearances, in the same order as
                // AppearanceManagerPropIds: normal, back and toggle, then their three hot-track
                // variants.
                return this.GetAppearance(ToolSettingsPropertyIds.CenterButtonAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.CenterButtonAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasCenterButtonAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.CenterButtonAppearance);
            }
        }

        /// <summary>
        /// This is not public and has no EditorBrowsable attribute, like every appearance
        /// ShouldSerialize method here. The public ShouldSerialize chain calls it directly.
        /// </summary>
        protected internal bool ShouldSerializeCenterButtonAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.CenterButtonAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetCenterButtonAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.CenterButtonAppearance);
        }

        /// <summary>
        /// This is position 3 in AppearanceManagerPropIds, right after the plain centre button
        /// slot.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_CenterBackButtonAppearance"), LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Synetors.Win.AppearanceBase CenterBackButtonAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.CenterBackButtonAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.CenterBackButtonAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasCenterBackButtonAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.CenterBackButtonAppearance);
            }
        }

        protected internal bool ShouldSerializeCenterBackButtonAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.CenterBackButtonAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetCenterBackButtonAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.CenterBackButtonAppearance);
        }

        /// <summary>
        /// This is position 4 in AppearanceManagerPropIds, the last of the three centre button
        /// slots that are not hot-track slots.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_CenterToggleButtonAppearance"), LocalizedCategory("LC_Appearance")]
        public Synetors.Win.AppearanceBase CenterToggleButtonAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.CenterToggleButtonAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.CenterToggleButtonAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasCenterToggleButtonAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.CenterToggleButtonAppearance);
            }
        }

        protected internal bool ShouldSerializeCenterToggleButtonAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.CenterToggleButtonAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetCenterToggleButtonAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.CenterToggleButtonAppearance);
        }

        /// <summary>
        /// This is position 5, the first hot-track centre slot. It pairs with
        /// CenterButtonAppearance at position 2, three places earlier.
        /// </summary>
        [LocalizedCategory("LC_Appearance"), LocalizedDescription("LD_ToolSettings_P_CenterButtonHotTrackAppearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Synetors.Win.AppearanceBase CenterButtonHotTrackAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.CenterButtonHotTrackAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.CenterButtonHotTrackAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasCenterButtonHotTrackAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.CenterButtonHotTrackAppearance);
            }
        }

        protected internal bool ShouldSerializeCenterButtonHotTrackAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.CenterButtonHotTrackAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetCenterButtonHotTrackAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.CenterButtonHotTrackAppearance);
        }

        /// <summary>
        /// This is position 6, three places after CenterBackButtonAppearance at position 3.
        /// </summary>
        [LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_CenterBackButtonHotTrackAppearance")]
        public Synetors.Win.AppearanceBase CenterBackButtonHotTrackAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.CenterBackButtonHotTrackAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.CenterBackButtonHotTrackAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasCenterBackButtonHotTrackAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.CenterBackButtonHotTrackAppearance);
            }
        }

        protected internal bool ShouldSerializeCenterBackButtonHotTrackAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.CenterBackButtonHotTrackAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetCenterBackButtonHotTrackAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.CenterBackButtonHotTrackAppearance);
        }

        /// <summary>
        /// This is position 7, the last of the six centre button slots.
        /// </summary>
        [LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_CenterToggleButtonHotTrackAppearance")]
        public Synetors.Win.AppearanceBase CenterToggleButtonHotTrackAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.CenterToggleButtonHotTrackAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.CenterToggleButtonHotTrackAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasCenterToggleButtonHotTrackAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.CenterToggleButtonHotTrackAppearance);
            }
        }

        protected internal bool ShouldSerializeCenterToggleButtonHotTrackAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.CenterToggleButtonHotTrackAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetCenterToggleButtonHotTrackAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.CenterToggleButtonHotTrackAppearance);
        }

        /// <summary>
        /// The colour properties here carry only description and category attributes. The designer
        /// decides whether to write them out through the ShouldSerialize method it finds by name.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_ColorToolReplaceableColor"), LocalizedCategory("LC_Appearance")]
        public Color ColorToolReplaceableColor
        {
            get
            {
                return this.colorToolReplaceableColor;
            }
            set
            {
                // Unlike the enum properties, this setter has no range check: any Color is
                // accepted, including Color.Empty, which returns the property to its default.
                if (this.colorToolReplaceableColor != value)
                {
                    this.colorToolReplaceableColor = value;
                    base.NotifyPropChange(ToolPropertyIds.ColorToolReplaceableColor);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeColorToolReplaceableColor()
        {
            // This returns true for any colour other than Empty, such as Color.Black or a named
            // system colour, so such a colour is written by GetObjectData.
            return this.colorToolReplaceableColor != DEFAULT_ColorToolReplaceableColor;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetColorToolReplaceableColor()
        {
            // Empty is assigned through the setter, which notifies only when a colour had been set
            // before.
            this.ColorToolReplaceableColor = DEFAULT_ColorToolReplaceableColor;
        }

        /// <summary>
        /// This is position 8 in AppearanceManagerPropIds.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedCategory("LC_Appearance"), LocalizedDescription("LD_ToolSettings_P_DrillDownButtonAppearance")]
        public Synetors.Win.AppearanceBase DrillDownButtonAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.DrillDownButtonAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.DrillDownButtonAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasDrillDownButtonAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.DrillDownButtonAppearance);
            }
        }

        protected internal bool ShouldSerializeDrillDownButtonAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.DrillDownButtonAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetDrillDownButtonAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.DrillDownButtonAppearance);
        }

        /// <summary>
        /// This is position 9, right after the plain drill-down slot.
        /// </summary>
        [LocalizedCategory("LC_Appearance"), LocalizedDescription("LD_ToolSettings_P_DrillDownButtonHotTrackAppearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Synetors.Win.AppearanceBase DrillDownButtonHotTrackAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.DrillDownButtonHotTrackAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.DrillDownButtonHotTrackAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasDrillDownButtonHotTrackAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.DrillDownButtonHotTrackAppearance);
            }
        }

        protected internal bool ShouldSerializeDrillDownButtonHotTrackAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.DrillDownButtonHotTrackAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetDrillDownButtonHotTrackAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.DrillDownButtonHotTrackAppearance);
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_HotTrackAppearance"), LocalizedCategory("LC_Appearance")]
        public Synetors.Win.AppearanceBase HotTrackAppearance
        {
            get
            {
                // Slot 1. The hot-track appearance sits right after Appearance in the array, even
                // though its property appears later in this file.
                return this.GetAppearance(ToolSettingsPropertyIds.HotTrackAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.HotTrackAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasHotTrackAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.HotTrackAppearance);
            }
        }

        /// <summary>
        /// This is checked in the ShouldSerialize chain and reset in Reset, alongside the other
        /// sixteen slots.
        /// </summary>
        protected internal bool ShouldSerializeHotTrackAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.HotTrackAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetHotTrackAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.HotTrackAppearance);
        }

        /// <summary>
        /// Positions 10 to 12 hold the inner tool area slots: this plain one at 10, Checked at 11
        /// and HotTrack at 12.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_InnerToolAreaAppearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedCategory("LC_Appearance")]
        public Synetors.Win.AppearanceBase InnerToolAreaAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.InnerToolAreaAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.InnerToolAreaAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasInnerToolAreaAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.InnerToolAreaAppearance);
            }
        }

        protected internal bool ShouldSerializeInnerToolAreaAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.InnerToolAreaAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetInnerToolAreaAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.InnerToolAreaAppearance);
        }

        [LocalizedDescription("LD_ToolSettings_P_InnerToolAreaCheckedAppearance"), LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Synetors.Win.AppearanceBase InnerToolAreaCheckedAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.InnerToolAreaCheckedAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.InnerToolAreaCheckedAppearance, value);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public bool HasInnerToolAreaCheckedAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.InnerToolAreaCheckedAppearance);
            }
        }

        protected internal bool ShouldSerializeInnerToolAreaCheckedAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.InnerToolAreaCheckedAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetInnerToolAreaCheckedAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.InnerToolAreaCheckedAppearance);
        }

        [LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_InnerToolAreaHotTrackAppearance")]
        public Synetors.Win.AppearanceBase InnerToolAreaHotTrackAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.InnerToolAreaHotTrackAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.InnerToolAreaHotTrackAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasInnerToolAreaHotTrackAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.InnerToolAreaHotTrackAppearance);
            }
        }

        protected internal bool ShouldSerializeInnerToolAreaHotTrackAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.InnerToolAreaHotTrackAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetInnerToolAreaHotTrackAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.InnerToolAreaHotTrackAppearance);
        }

        /// <summary>
        /// The five gauge colours share one pattern: a comparison in the setter, a ShouldSerialize
        /// method against Color.Empty, and a Reset method that assigns Color.Empty back through the
        /// setter.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_NumericGaugeToolTrackColor1"), LocalizedCategory("LC_Appearance")]
        public Color NumericGaugeToolTrackColor1
        {
            get
            {
                return this.numericGaugeToolTrackColor1;
            }
            set
            {
                if (this.numericGaugeToolTrackColor1 != value)
                {
                    this.numericGaugeToolTrackColor1 = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.NumericGaugeToolTrackColor1);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeNumericGaugeToolTrackColor1()
        {
            // This compares with Color.Empty, not with
            // DEFAULT_NumericGaugeToolTrackColor1Resolved. Assigning Color.Transparent explicitly
            // therefore counts as set and is saved.
            return this.numericGaugeToolTrackColor1 != DEFAULT_NumericGaugeToolTrackColor1;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetNumericGaugeToolTrackColor1()
        {
            this.NumericGaugeToolTrackColor1 = DEFAULT_NumericGaugeToolTrackColor1;
        }

        [LocalizedCategory("LC_Appearance"), LocalizedDescription("LD_ToolSettings_P_NumericGaugeToolTrackColor2")]
        public Color NumericGaugeToolTrackColor2
        {
            get
            {
                return this.numericGaugeToolTrackColor2;
            }
            set
            {
                if (this.numericGaugeToolTrackColor2 != value)
                {
                    this.numericGaugeToolTrackColor2 = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.NumericGaugeToolTrackColor2);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeNumericGaugeToolTrackColor2()
        {
            // A colour built with the same three components as
            // DEFAULT_NumericGaugeToolTrackColor2Resolved is still not Empty, so it is saved.
            return this.numericGaugeToolTrackColor2 != DEFAULT_NumericGaugeToolTrackColor2;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetNumericGaugeToolTrackColor2()
        {
            this.NumericGaugeToolTrackColor2 = DEFAULT_NumericGaugeToolTrackColor2;
        }

        [LocalizedDescription("LD_ToolSettings_P_NumericGaugeToolTickmarkColor"), LocalizedCategory("LC_Appearance")]
        public Color NumericGaugeToolTickmarkColor
        {
            get
            {
                return this.numericGaugeToolTickmarkColor;
            }
            set
            {
                if (this.numericGaugeToolTickmarkColor != value)
                {
                    this.numericGaugeToolTickmarkColor = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.NumericGaugeToolTickmarkColor);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeNumericGaugeToolTickmarkColor()
        {
            return this.numericGaugeToolTickmarkColor != DEFAULT_NumericGaugeToolTickmarkColor;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetNumericGaugeToolTickmarkColor()
        {
            this.NumericGaugeToolTickmarkColor = DEFAULT_NumericGaugeToolTickmarkColor;
        }

        [LocalizedDescription("LD_ToolSettings_P_NumericGaugeToolHotTrackNeedleColor"), LocalizedCategory("LC_Appearance")]
        public Color NumericGaugeToolHotTrackNeedleColor
        {
            get
            {
                return this.numericGaugeToolHotTrackNeedleColor;
            }
            set
            {
                if (this.numericGaugeToolHotTrackNeedleColor != value)
                {
                    this.numericGaugeToolHotTrackNeedleColor = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.NumericGaugeToolHotTrackNeedleColor);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeNumericGaugeToolHotTrackNeedleColor()
        {
            return this.numericGaugeToolHotTrackNeedleColor != DEFAULT_NumericGaugeToolHotTrackNeedleColor;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetNumericGaugeToolHotTrackNeedleColor()
        {
            this.NumericGaugeToolHotTrackNeedleColor = DEFAULT_NumericGaugeToolHotTrackNeedleColor;
        }

        /// <summary>
        /// This is position 16, the last entry in AppearanceManagerPropIds, even though its
        /// property sits among the gauge colours in this file.
        /// </summary>
        [LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_NumericGaugeToolTickmarkLabelAppearance")]
        public Synetors.Win.AppearanceBase NumericGaugeToolTickmarkLabelAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.NumericGaugeToolTickmarkLabelAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.NumericGaugeToolTickmarkLabelAppearance, value);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public bool HasNumericGaugeToolTickmarkLabelAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.NumericGaugeToolTickmarkLabelAppearance);
            }
        }

        protected internal bool ShouldSerializeNumericGaugeToolTickmarkLabelAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.NumericGaugeToolTickmarkLabelAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetNumericGaugeToolTickmarkLabelAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.NumericGaugeToolTickmarkLabelAppearance);
        }

        [LocalizedCategory("LC_Appearance"), LocalizedDescription("LD_ToolSettings_P_NumericGaugeToolValueNeedleColor")]
        public Color NumericGaugeToolValueNeedleColor
        {
            get
            {
                return this.numericGaugeToolValueNeedleColor;
            }
            set
            {
                if (this.numericGaugeToolValueNeedleColor != value)
                {
                    this.numericGaugeToolValueNeedleColor = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.NumericGaugeToolValueNeedleColor);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeNumericGaugeToolValueNeedleColor()
        {
            return this.numericGaugeToolValueNeedleColor != DEFAULT_NumericGaugeToolValueNeedleColor;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetNumericGaugeToolValueNeedleColor()
        {
            this.NumericGaugeToolValueNeedleColor = DEFAULT_NumericGaugeToolValueNeedleColor;
        }

        /// <summary>
        /// This is position 13 in AppearanceManagerPropIds, the slot just before ToolTipAppearance.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_NumericToolValueAppearance"), LocalizedCategory("LC_Appearance")]
        public Synetors.Win.AppearanceBase NumericToolValueAppearance
        {
            get
            {
                return this.GetAppearance(ToolSettingsPropertyIds.NumericToolValueAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.NumericToolValueAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasNumericToolValueAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.NumericToolValueAppearance);
            }
        }

        protected internal bool ShouldSerializeNumericToolValueAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.NumericToolValueAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetNumericToolValueAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.NumericToolValueAppearance);
        }

        /// <summary>
        /// This is the only setting here in the LC_Layout category. The others use LC_Appearance,
        /// or LC_Behavior for ShowToolTips.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_NumericToolValueLabelOffset"), LocalizedCategory("LC_Layout")]
        public Point? NumericToolValueLabelOffset
        {
            get
            {
                return this.numericToolValueLabelOffset;
            }
            set
            {
                // Point? uses lifted comparison here. null equals null, null never equals
                // any Point, and two Points compare by X and Y. Assigning null over a set offset
                // therefore notifies.
                if (this.numericToolValueLabelOffset != value)
                {
                    this.numericToolValueLabelOffset = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.NumericToolValueLabelOffset);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeNumericToolValueLabelOffset()
        {
            // This is a lifted != against null, which here amounts to checking HasValue on the
            // field.
            return this.numericToolValueLabelOffset != DEFAULT_NumericToolValueLabelOffset;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetNumericToolValueLabelOffset()
        {
            // null is assigned through the setter, which notifies only if an offset was present.
            this.NumericToolValueLabelOffset = DEFAULT_NumericToolValueLabelOffset;
        }

        /// <summary>
        /// The setter validates with typeof(DefaultableBoolean), the same check the border styles
        /// make with their own enum type.
        /// </summary>
        [LocalizedDescription("LD_ToolSettings_P_NumericToolValueLabelVisible"), LocalizedCategory("LC_Appearance")]
        public DefaultableBoolean NumericToolValueLabelVisible
        {
            get
            {
                return this.numericToolValueLabelVisible;
            }
            set
            {
                if (this.numericToolValueLabelVisible != value)
                {
                    RadialMenuUtilities.ValidateEnum("NumericToolValueLabelVisible", typeof(DefaultableBoolean), value);
                    this.numericToolValueLabelVisible = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.NumericToolValueLabelVisible);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeNumericToolValueLabelVisible()
        {
            // DefaultableBoolean.Default is the stored default, so only a value other than Default
            // is saved.
            return this.numericToolValueLabelVisible != DEFAULT_NumericToolValueLabelVisible;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetNumericToolValueLabelVisible()
        {
            // Because this goes through the setter, Default is also passed to ValidateEnum, but
            // only when the field held some other value.
            this.NumericToolValueLabelVisible = DEFAULT_NumericToolValueLabelVisible;
        }

        [LocalizedCategory("LC_Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedDescription("LD_ToolSettings_P_ValueListAppearance")]
        public Synetors.Win.AppearanceBase ValueListAppearance
        {
            get
            {
                // Slot 15 follows ToolTipAppearance at 14 in the array, while the properties in
                // this file are ordered by name.
                return this.GetAppearance(ToolSettingsPropertyIds.ValueListAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.ValueListAppearance, value);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool HasValueListAppearance
        {
            get
            {
                return this.GetHasAppearance(ToolSettingsPropertyIds.ValueListAppearance);
            }
        }

        protected internal bool ShouldSerializeValueListAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.ValueListAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetValueListAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.ValueListAppearance);
        }

        /// <summary>
        /// This sits in LC_Behavior. Its setter follows the DefaultableBoolean pattern used by
        /// NumericToolValueLabelVisible.
        /// </summary>
        [LocalizedCategory("LC_Behavior"), LocalizedDescription("LD_ToolSettings_P_ShowToolTips")]
        public DefaultableBoolean ShowToolTips
        {
            get
            {
                return this.showToolTips;
            }
            set
            {
                if (this.showToolTips != value)
                {
                    RadialMenuUtilities.ValidateEnum("ShowToolTips", typeof(DefaultableBoolean), value);
                    this.showToolTips = value;
                    base.NotifyPropChange(ToolSettingsPropertyIds.ShowToolTips);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeShowToolTips()
        {
            // Only a non-Default value is saved, and the SerializationInfo constructor reads it
            // back under the ShowToolTips key.
            return this.showToolTips != DEFAULT_ShowToolTips;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetShowToolTips()
        {
            this.ShowToolTips = DEFAULT_ShowToolTips;
        }

        [LocalizedDescription("LD_ToolSettings_P_ToolTipAppearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), LocalizedCategory("LC_Appearance")]
        public Synetors.Win.AppearanceBase ToolTipAppearance
        {
            get
            {
                // Slot 14, which sits before ValueListAppearance in AppearanceManagerPropIds.
                return this.GetAppearance(ToolSettingsPropertyIds.ToolTipAppearance);
            }
            set
            {
                base.AppearanceManager.SetAppearance((int)ToolSettingsPropertyIds.ToolTipAppearance, value);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public bool HasToolTipAppearance
        {
            get
            {
                // This checks slot 14 through the shared helper, the same slot the
                // ToolTipAppearance property reads and writes.
                return this.GetHasAppearance(ToolSettingsPropertyIds.ToolTipAppearance);
            }
        }

        protected internal bool ShouldSerializeToolTipAppearance()
        {
            return base.AppearanceManager.ShouldSerializeAppearance((int)ToolSettingsPropertyIds.ToolTipAppearance);
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        public void ResetToolTipAppearance()
        {
            base.AppearanceManager.ResetAppearance((int)ToolSettingsPropertyIds.ToolTipAppearance);
        }

        /// <summary>
        /// The base reads this list to learn the ids of the 17 appearance slots. A new array is
        /// built on every read.
        /// </summary>
        protected override Enum[] AppearanceManagerPropIds
        {
            // There are seventeen ids, one for each appearance property and each Reset*Appearance
            // call in Reset.
            get
            {
                // The position of each id in this array is the slot index that the properties pass
                // to AppearanceManager. Appearance is 0, HotTrackAppearance is 1, the centre
                // button slots are 2 to 7, the drill-down slots are 8 and 9, and the inner tool
                // area slots are 10 to 12. NumericToolValueAppearance is 13, ToolTipAppearance 14,
                // ValueListAppearance 15 and NumericGaugeToolTickmarkLabelAppearance 16.
                // Reordering or inserting an entry shifts every later slot, so the
                // ToolSettingsPropertyIds values must move with it.
                return new Enum[] {
                    ToolSettingsPropertyIds.Appearance,
                    ToolSettingsPropertyIds.HotTrackAppearance,
                    ToolSettingsPropertyIds.CenterButtonAppearance,
                    ToolSettingsPropertyIds.CenterBackButtonAppearance,
                    ToolSettingsPropertyIds.CenterToggleButtonAppearance,
                    ToolSettingsPropertyIds.CenterButtonHotTrackAppearance,
                    ToolSettingsPropertyIds.CenterBackButtonHotTrackAppearance,
                    ToolSettingsPropertyIds.CenterToggleButtonHotTrackAppearance,
                    ToolSettingsPropertyIds.DrillDownButtonAppearance,
                    ToolSettingsPropertyIds.DrillDownButtonHotTrackAppearance,
                    ToolSettingsPropertyIds.InnerToolAreaAppearance,
                    ToolSettingsPropertyIds.InnerToolAreaCheckedAppearance,
                    ToolSettingsPropertyIds.InnerToolAreaHotTrackAppearance,
                    ToolSettingsPropertyIds.NumericToolValueAppearance,
                    ToolSettingsPropertyIds.ToolTipAppearance,
                    ToolSettingsPropertyIds.ValueListAppearance,
                    ToolSettingsPropertyIds.NumericGaugeToolTickmarkLabelAppearance
                };
            }
        }

        /// <summary>
        /// This is internal, so other code in the assembly can read a slot by its
        /// ToolSettingsPropertyIds value without going through the named properties.
        /// </summary>
        internal Synetors.Win.AppearanceBase GetAppearance(ToolSettingsPropertyIds toolSettingsPropertyId)
        {
            // The id is cast straight to an int and used as the slot index. This reaches the right
            // appearance only when the enum value equals the id's position in
            // AppearanceManagerPropIds. For example, DrillDownButtonAppearance must equal 8, its
            // position there.
            return base.AppearanceManager.GetAppearance((int)toolSettingsPropertyId);
        }

        internal bool GetHasAppearance(ToolSettingsPropertyIds toolSettingsPropertyId)
        {
            // Same rule as GetAppearance: the enum value is used as the slot index, so every Has*
            // property depends on the enum values matching the array order.
            return base.AppearanceManager.HasAppearance((int)toolSettingsPropertyId);
        }

        /// <summary>
        /// Forwards the collection to the inherited Initialize.
        /// </summary>
        internal void InitializeAppearances(AppearancesCollection appearancesCollection)
        {
            this.Initialize(appearancesCollection);
        }
    }
}
