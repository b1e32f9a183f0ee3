// Stand-in for the Synetors UI toolkit's shared helpers: localized designer attributes and property
// serialization (the real toolkit is not available). The attributes show their resource keys as is.
namespace Synetors.Shared
{
    using System.ComponentModel;

    public class LocalizedDescriptionAttribute : DescriptionAttribute
    {
        public LocalizedDescriptionAttribute(string resourceKey) : base(resourceKey)
        {
        }
    }

    public class LocalizedCategoryAttribute : CategoryAttribute
    {
        public LocalizedCategoryAttribute(string resourceKey) : base(resourceKey)
        {
        }
    }
}

namespace Synetors.Shared.Serialization
{
    using System.Runtime.Serialization;

    public static class Utils
    {
        public static void SerializeProperty<T>(SerializationInfo info, string name, T value)
        {
            info.AddValue(name, value);
        }

        public static void DeserializeProperty<T>(SerializationEntry entry, ref T value)
        {
            value = (T)entry.Value;
        }
    }
}
