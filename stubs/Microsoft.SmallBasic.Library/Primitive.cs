// Stand-in for Microsoft.SmallBasic.Library's Primitive (the library is not served on NuGet):
// only what _SmallBasicProgram uses.
using System;
using System.Globalization;

namespace Microsoft.SmallBasic.Library
{
    /// <summary>
    /// A value kept as text that also acts as a number or a boolean. Arithmetic and comparisons read
    /// the text as a number; + adds when both sides are numbers and joins the texts otherwise.
    /// </summary>
#pragma warning disable CS0660, CS0661 // compared only through the operators below
    public struct Primitive
    {
        private readonly string text;

        private Primitive(string text)
        {
            this.text = text;
        }

        public static implicit operator Primitive(string value)
        {
            return new Primitive(value);
        }

        public static implicit operator Primitive(int value)
        {
            return new Primitive(value.ToString(CultureInfo.InvariantCulture));
        }

        private static Primitive Of(bool value)
        {
            return new Primitive(value ? "True" : "False");
        }

        internal bool IsNumber(out decimal number)
        {
            return decimal.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out number);
        }

        /// <summary>
        /// The value as a number; text that is not a number counts as 0.
        /// </summary>
        internal decimal Number
        {
            get
            {
                decimal number;
                return IsNumber(out number) ? number : 0;
            }
        }

        public static Primitive operator +(Primitive left, Primitive right)
        {
            decimal a, b;
            if (left.IsNumber(out a) && right.IsNumber(out b))
            {
                return new Primitive((a + b).ToString(CultureInfo.InvariantCulture));
            }
            return new Primitive(left.ToString() + right.ToString());
        }

        public static Primitive operator <(Primitive left, Primitive right)
        {
            return Of(left.Number < right.Number);
        }

        public static Primitive operator >(Primitive left, Primitive right)
        {
            return Of(left.Number > right.Number);
        }

        /// <summary>
        /// Numbers compare by value, anything else by its text.
        /// </summary>
        public static Primitive operator ==(Primitive left, Primitive right)
        {
            decimal a, b;
            if (left.IsNumber(out a) && right.IsNumber(out b))
            {
                return Of(a == b);
            }
            return Of(left.ToString() == right.ToString());
        }

        public static Primitive operator !=(Primitive left, Primitive right)
        {
            return Of(!ConvertToBoolean(left == right));
        }

        public static bool ConvertToBoolean(Primitive value)
        {
            return string.Equals(value.text, "True", StringComparison.OrdinalIgnoreCase);
        }

        public override string ToString()
        {
            return text ?? "";
        }
    }
#pragma warning restore CS0660, CS0661
}
