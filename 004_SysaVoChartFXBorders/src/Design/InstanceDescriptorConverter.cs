namespace SysaVo.ChartFX.Borders.Design
{
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;
    using System.Globalization;
    using System.Reflection;

    /// <summary>
    ///    <para>Provides a <see cref='System.ComponentModel.TypeConverter'/>
    ///       that supports conversion to an instance descriptor. This class cannot be inherited.</para>
    /// </summary>

    public sealed class InstanceDescriptorConverter : TypeConverter
    {
        /// <summary>
        ///    <para> Gets a value indicating whether this converter can
        ///       convert an object to the given destination type using the context.</para>
        /// </summary>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
            if (destinationType == typeof(InstanceDescriptor)) {
                return true;
            }
            return base.CanConvertTo(context, destinationType);
        }

       
        /// <summary>
        /// Converts the given value to an instance descriptor that uses
        /// the parameterless constructor of the value's type.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
            // Uses the public parameterless constructor of the value's type with no arguments, and
            // marks the description as incomplete. A type without such a constructor gives a null
            // ctor.
            if (destinationType == typeof(InstanceDescriptor)) {
                Type t = value.GetType();
                Type[] type = new Type[0];
                ConstructorInfo ctor = t.GetConstructor(type);

                return new InstanceDescriptor(ctor, new object[0], false);
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

    }

}
