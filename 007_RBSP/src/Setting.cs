/*
 * A named numeric value with a description, all three set once in the constructor and read-only
 * afterwards.
 */
namespace RBSP
{
    /// <summary>
    /// Represents a named setting value with a description.
    /// </summary>
    public class Setting
    {
        private string _name;
        private double _value;
        private string _desc;

        /// <summary>
        /// Arguments are stored unchecked, so a null name or description is kept as null.
        /// </summary>
        public Setting(string Name, double Value, string Description)
        {
            _name = Name; _value = Value; _desc = Description;
        }

        public string Name { get { return _name; } }
        public double Value { get { return _value; } }
        public string Description { get { return _desc; } }
    }
}
