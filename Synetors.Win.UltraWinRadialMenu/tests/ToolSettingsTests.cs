using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using Synetors.Win;
using Synetors.Win.UltraWinRadialMenu;
using Xunit;

public class ToolSettingsTests
{
    private static ToolSettings NewSettings() => new UltraRadialMenu(new Container()).ToolSettings;

    [Fact]
    public void SetterRejectsUndefinedEnumValueAndKeepsTheOldOne()
    {
        var settings = NewSettings();
        settings.BorderStyle = UIElementBorderStyle.Solid;
        var changes = new List<Enum>();
        settings.SubObjectPropChanged += changes.Add;

        Assert.Throws<InvalidEnumArgumentException>(() => settings.BorderStyle = (UIElementBorderStyle)99);
        Assert.Throws<InvalidEnumArgumentException>(() => settings.ShowToolTips = (DefaultableBoolean)99);

        Assert.Equal(UIElementBorderStyle.Solid, settings.BorderStyle);
        Assert.Equal(DefaultableBoolean.Default, settings.ShowToolTips);
        Assert.Empty(changes);
    }

    [Fact]
    public void NotifiesOnlyWhenTheValueChanges()
    {
        var settings = NewSettings();
        var changes = new List<Enum>();
        settings.SubObjectPropChanged += changes.Add;

        settings.ShowToolTips = DefaultableBoolean.True;
        settings.ShowToolTips = DefaultableBoolean.True;
        settings.NumericToolValueLabelOffset = null;
        settings.NumericToolValueLabelOffset = new Point(0, 0);
        settings.NumericToolValueLabelOffset = new Point(0, 0);
        settings.ResetShowToolTips();
        settings.ResetShowToolTips();

        Assert.Equal(new Enum[] { ToolSettingsPropertyIds.ShowToolTips, ToolSettingsPropertyIds.NumericToolValueLabelOffset, ToolSettingsPropertyIds.ShowToolTips }, changes);
    }

    [Fact]
    public void ShouldSerializeMarksSetValuesAndResetClearsThem()
    {
        var settings = NewSettings();
        Assert.False(settings.ShouldSerialize());
        _ = settings.CenterBackButtonAppearance;
        Assert.False(settings.ShouldSerialize());

        settings.NumericGaugeToolTrackColor1 = Color.FromArgb(0, 0, 0, 0);
        settings.NumericToolValueLabelOffset = new Point(0, 0);
        settings.BorderStyleInner = UIElementBorderStyle.None;
        settings.CenterBackButtonAppearance.ForeColor = Color.Red;
        Assert.True(settings.ShouldSerializeNumericGaugeToolTrackColor1());
        Assert.True(settings.ShouldSerializeNumericToolValueLabelOffset());
        Assert.True(settings.ShouldSerializeBorderStyleInner());

        settings.Reset();

        Assert.False(settings.ShouldSerialize());
        Assert.Equal(Color.Empty, settings.NumericGaugeToolTrackColor1);
        Assert.Null(settings.NumericToolValueLabelOffset);
        Assert.Equal(UIElementBorderStyle.Default, settings.BorderStyleInner);
        Assert.False(settings.HasCenterBackButtonAppearance);
    }

    [Fact]
    public void BinaryRoundTripKeepsChangedSettingsAndDefaultsTheRest()
    {
        var settings = NewSettings();
        settings.BorderStyleOuter = UIElementBorderStyle.Solid;
        settings.ColorToolReplaceableColor = Color.Red;
        settings.NumericToolValueLabelOffset = new Point(3, 4);
        settings.NumericToolValueLabelVisible = DefaultableBoolean.False;
        settings.ToolTipAppearance.ForeColor = Color.Blue;

        var formatter = new BinaryFormatter();
        var stream = new MemoryStream();
        formatter.Serialize(stream, settings);
        stream.Position = 0;
        var copy = (ToolSettings)formatter.Deserialize(stream);

        Assert.Equal(UIElementBorderStyle.Solid, copy.BorderStyleOuter);
        Assert.Equal(Color.Red, copy.ColorToolReplaceableColor);
        Assert.Equal(new Point(3, 4), copy.NumericToolValueLabelOffset);
        Assert.Equal(DefaultableBoolean.False, copy.NumericToolValueLabelVisible);
        Assert.Equal(Color.Blue, copy.ToolTipAppearance.ForeColor);
        Assert.Equal(UIElementBorderStyle.Default, copy.BorderStyle);
        Assert.Equal(DefaultableBoolean.Default, copy.ShowToolTips);
        Assert.Equal(Color.Empty, copy.NumericGaugeToolTrackColor2);
        Assert.False(copy.HasAppearance);
    }

    [Fact]
    public void EachAppearancePropertyUsesItsOwnSlot()
    {
        for (var id = ToolSettingsPropertyIds.Appearance; id <= ToolSettingsPropertyIds.NumericGaugeToolTickmarkLabelAppearance; id++)
        {
            var settings = NewSettings();
            var property = typeof(ToolSettings).GetProperty(id.ToString());
            var appearance = new Appearance();

            property.SetValue(settings, appearance);

            Assert.Same(appearance, property.GetValue(settings));
            var hasFlags = typeof(ToolSettings).GetProperties().Where(p => p.Name.StartsWith("Has") && (bool)p.GetValue(settings));
            Assert.Equal(new[] { "Has" + id }, hasFlags.Select(p => p.Name));
        }
    }
}
