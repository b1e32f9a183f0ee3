namespace Synetors.Win.UltraWinRadialMenu
{
    /// <summary>
    /// Ids of the ToolSettings properties. The 17 appearance ids come first, each equal to its slot
    /// in ToolSettings.AppearanceManagerPropIds, because GetAppearance and GetHasAppearance use the
    /// id as the slot index.
    /// </summary>
    public enum ToolSettingsPropertyIds
    {
        Appearance = 0,
        HotTrackAppearance = 1,
        CenterButtonAppearance = 2,
        CenterBackButtonAppearance = 3,
        CenterToggleButtonAppearance = 4,
        CenterButtonHotTrackAppearance = 5,
        CenterBackButtonHotTrackAppearance = 6,
        CenterToggleButtonHotTrackAppearance = 7,
        DrillDownButtonAppearance = 8,
        DrillDownButtonHotTrackAppearance = 9,
        InnerToolAreaAppearance = 10,
        InnerToolAreaCheckedAppearance = 11,
        InnerToolAreaHotTrackAppearance = 12,
        NumericToolValueAppearance = 13,
        ToolTipAppearance = 14,
        ValueListAppearance = 15,
        NumericGaugeToolTickmarkLabelAppearance = 16,
        BorderStyle,
        BorderStyleInner,
        BorderStyleOuter,
        NumericGaugeToolTrackColor1,
        NumericGaugeToolTrackColor2,
        NumericGaugeToolTickmarkColor,
        NumericGaugeToolHotTrackNeedleColor,
        NumericGaugeToolValueNeedleColor,
        NumericToolValueLabelOffset,
        NumericToolValueLabelVisible,
        ShowToolTips
    }

    /// <summary>Ids of tool properties; ToolSettings raises ColorToolReplaceableColor with this id.</summary>
    public enum ToolPropertyIds
    {
        ColorToolReplaceableColor
    }
}
