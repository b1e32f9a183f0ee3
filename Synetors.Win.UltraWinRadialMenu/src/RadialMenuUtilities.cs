namespace Synetors.Win.UltraWinRadialMenu.Internal
{
    using System;
    using System.ComponentModel;

    internal static class RadialMenuUtilities
    {
        /// <summary>Throws InvalidEnumArgumentException when enumType defines no member with this value.</summary>
        internal static void ValidateEnum(string argumentName, Type enumType, object value)
        {
            if (!Enum.IsDefined(enumType, value))
            {
                throw new InvalidEnumArgumentException(argumentName, Convert.ToInt32(value), enumType);
            }
        }
    }
}
