/*
 * Models a named damping time in two forms, either one fixed number of seconds or two
 * signal/seconds pairs, each tagged with a type value that matches its subclass.
 */
using System;

namespace RBSP
{
    /// <summary>
    /// Base class of regular and dynamic damping times.
    /// </summary>
    public abstract class Damping
    {
        private string _name;
        private TRBSPDampingType _type;

        /// <summary>
        /// Name and Type are stored once here and exposed only through getters, so they cannot
        /// change after construction.
        /// </summary>
        public Damping(string Name, TRBSPDampingType Type)
        {
            _name = Name;
            _type = Type;
        }

        public string Name { get { return _name; } }
        public TRBSPDampingType Type { get { return _type; } }
    }

    /// <summary>
    /// Represents regular damping times.
    /// </summary>
    public class RegularDamping : Damping
    {
        /// <summary>
        /// Always tagged Regular; unlike Name, Seconds stays settable.
        /// </summary>
        public RegularDamping(string Name, double Seconds)
            : base(Name, TRBSPDampingType.Regular)
        {
            this.Seconds = Seconds;
        }

        public double Seconds { get; set; }
    }

    /// <summary>
    /// Represents dynamic damping times.
    /// </summary>
    public class DynamicDamping : Damping
    {
        /// <summary>
        /// Always tagged Dynamic; the four values are stored as given, with no check on their order
        /// or range.
        /// </summary>
        public DynamicDamping(string Name, double Signal1, double Seconds1, double Signal2, double Seconds2)
            : base(Name, TRBSPDampingType.Dynamic)
        {
            this.Signal1 = Signal1;
            this.Seconds1 = Seconds1;
            this.Signal2 = Signal2;
            this.Seconds2 = Seconds2;
        }

        public double Signal1 { get; set; }
        public double Seconds1 { get; set; }
        public double Signal2 { get; set; }
        public double Seconds2 { get; set; }
    }
}
