/*
 * Turns numeric weather-parameter codes into a record that holds the code, a short name, a
 * description and a unit. A Parameter can be built in three ways: from explicit values, from a
 * single code looked up in one flat table, or from a number, category and discipline triple. The
 * triple constructor branches on discipline and then on category, and hands the number to one
 * private table method per category. Each table method is a switch that writes all four fields
 * when the number matches a case and writes nothing when it does not. After construction the
 * object is a plain mutable holder, and its properties read and overwrite the four fields with no
 * further lookup or check.
 */
namespace Tortedex.GribCS
{
    /// <summary>
    /// Holds one parameter description as four independent fields, and nothing ties them together
    /// after construction. The class does not record which table, category or discipline produced
    /// the entry, so Number alone is ambiguous. For example, new Parameter(11) gives TMP
    /// (Temperature, K), while new Parameter(11, 0, 0) gives SHTFL (Sensible Heat Net Flux, W m-2).
    /// Callers who need to tell entries apart must keep the table choice, category and discipline
    /// themselves. The class overrides no equality members, so two instances built from the same
    /// code are different objects and compare unequal with ==.
    /// </summary>
    public sealed class Parameter
    {
        /// <summary>
        /// Table code of the entry. The parameterless constructor and the triple constructor's
        /// unmatched discipline or category branches store -1 here. A lookup whose number misses
        /// the chosen table leaves the field at the runtime default of 0. Because 0 is also a real
        /// code in many tables (TMP in the temperature category, PRES in mass, ICEC in ice), Number
        /// == 0 does not show whether a lookup succeeded. Check Name for null instead: every
        /// populated table case writes a non-null Name.
        /// </summary>
        private int number;
        /// <summary>
        /// Short abbreviation such as TMP or UGRD. It is null when a table lookup finds no matching
        /// case, and it is "undefined" on the sentinel paths. It is the empty string for a few
        /// recognized entries, such as wave number 49 and image-format number 1. Names repeat both
        /// within a category and across categories, so a name does not identify an entry on its
        /// own; the number together with the table it came from does.
        /// </summary>
        private string name;
        /// <summary>
        /// Long text for the entry, stored exactly as the table line spells it. Several entries end
        /// with a trailing space or include marker characters such as * or **, so display code may
        /// need to trim the text. Exact string comparisons against it should not assume a
        /// normalized form.
        /// </summary>
        private string description;
        /// <summary>
        /// Unit text exactly as written in the table that produced the entry. The category tables
        /// write units with spaces and negative exponents (m s-1, W m-2), while the single-code
        /// table uses slashes (m/s, W/m2). Some entries name another table instead of a unit, and
        /// some store an empty string. As a result, units reached through the two construction
        /// paths cannot be compared as plain strings without normalizing them first.
        /// </summary>
        private string unit;

        /// <summary>
        /// Gets or sets the number.
        /// </summary>
        /// <value>The number.</value>
        public int Number
        {
            get { return number; }
            // Overwrites the code with no range check and without refreshing Name, Description or
            // Unit. Setting Number after construction therefore leaves the other three fields
            // describing the old code. To describe a different code, construct a new Parameter so
            // that the table lookup runs again.
            set { number = value; }
        }
        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name
        {
            get { return name; }
            // Accepts any string, including null or empty, and stores it unchanged. No other
            // member reads this field, so the getter returns exactly what was last assigned,
            // either here or by a table method.
            set { name = value; }
        }
        /// <summary>
        /// Gets or sets the description.
        /// </summary>
        /// <value>The description.</value>
        public string Description
        {
            get { return description; }
            // Stores the text as given, with no trimming. Replacing it does not affect Name, Unit
            // or Number.
            set { description = value; }
        }
        /// <summary>
        /// Gets or sets the unit.
        /// </summary>
        /// <value>The unit.</value>
        public string Unit
        {
            get { return unit; }
            // Stores the unit string as given. No unit conversion or normalization happens here or
            // anywhere else in this class, so a value decoded under one unit string is not
            // rescaled when the string changes.
            set { unit = value; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Parameter"/> class.
        /// </summary>
        public Parameter()
        {
            // Sets the sentinel state for an object with no table entry. The value -1 cannot
            // collide with any case label below, because every label in every table is zero or
            // positive. The three strings are set to "undefined" rather than left null, so callers
            // can print or compare them without a null check. The triple constructor writes this
            // same state when the discipline or category is unknown, but a table miss on the
            // number does not.
            number = -1;
            name = "undefined";
            description = "undefined";
            unit = "undefined";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Parameter"/> class.
        /// </summary>
        /// <param name="number">The number.</param>
        /// <param name="name">The name.</param>
        /// <param name="description">The description.</param>
        /// <param name="unit">The unit.</param>
        public Parameter(int number, string name, string description, string unit)
        {
            // Copies the four values without validation and without consulting any table. The
            // number may be any int, including -1 or a code that also exists in a table, and any
            // string may be null or empty. Use this constructor for codes that are not in the
            // built-in tables or when the caller supplies its own text. Nothing later checks these
            // values against the tables.
            this.number = number;
            this.name = name;
            this.description = description;
            this.unit = unit;
        }

        public Parameter(int number)
        {
            // Looks the code up in the single-code table only. The fields are not pre-filled, so a
            // code with no case there leaves Number at 0 and Name, Description and Unit at null,
            // unlike the parameterless constructor's -1 and "undefined". Codes with no case are 0,
            // 127, 150 to 152, 188, 192, 198, 240, anything above 254 and any negative value. For
            // example, new Parameter(33) gives UGRD, u-component of wind, in m/s, while new
            // Parameter(192) gives Number 0 with null strings.
            setGrib1Parameter(number);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Parameter"/> class.
        /// </summary>
        /// <param name="number">The number.</param>
        /// <param name="category">The category.</param>
        /// <param name="discipline">The discipline.</param>
        public Parameter(int number, int category, int discipline)
        {
            // Branches first on discipline and then on category to reach the one table method that
            // holds that category. The arguments arrive in the order number, category, discipline,
            // which is the reverse of this nesting. Swapping them changes the result without any
            // error: new Parameter(0, 2, 10) reaches the ice table and gives ICEC, while new
            // Parameter(10, 2, 0) reaches the momentum table and gives ABSV. Only disciplines 0, 3
            // and 10 are recognized; any other value, including a negative one, takes the outer
            // default and gets the sentinel.
            switch (discipline)
            {
                // Discipline 0 covers nine categories. Categories 0 to 7 go to the temperature,
                // moisture, momentum, mass, short-wave, long-wave, cloud and setCAPE tables, and
                // category 19 goes to physical atmospheric properties. Categories 8 to 18 and
                // every other value fall to the inner default and get the -1 and "undefined"
                // sentinel.
                case 0:
                    // The chosen table method receives only the number. The category and
                    // discipline steer the lookup here and are then discarded, because the object
                    // has no field for them.
                    switch (category)
                    {
                        case 0:
                            // For example, new Parameter(0, 0, 0) reaches setTemperature(0) and
                            // becomes TMP, Temperature, K. new Parameter(21, 0, 0) also reaches
                            // setTemperature but finds no case, so it ends with Number 0 and null
                            // strings rather than the -1 sentinel. The sentinel is written only
                            // when the discipline or category misses, never when the number misses
                            // inside a known table.
                            setTemperature(number);
                            break;
                        case 1:
                            // For example, new Parameter(8, 1, 0) reaches setMoisture(8) and gives
                            // APCP, Total Precipitation, kg m-2. new Parameter(63, 1, 0) reaches
                            // the same method but matches nothing, because that table skips 63.
                            setMoisture(number);
                            break;
                        case 2:
                            // For example, new Parameter(2, 2, 0) reaches setMomentum(2) and gives
                            // UGRD with unit m s-1. The single-code constructor reaches the same
                            // name through code 33, with unit m/s.
                            setMomentum(number);
                            break;
                        case 3:
                            // For example, new Parameter(0, 3, 0) reaches setMass(0) and gives
                            // PRES, Pressure, Pa. new Parameter(1, 3, 0) gives PRMSL, the pressure
                            // reduced to mean sea level, also in Pa.
                            setMass(number);
                            break;
                        case 4:
                            // The short-wave table is the only one whose parameter is spelled
                            // Number. Routing is the same as for the other categories: new
                            // Parameter(7, 4, 0) gives DSWRF, Downward Short-Wave Radiation Flux,
                            // W m-2.
                            setShortWaveRadiation(number);
                            break;
                        case 5:
                            // For example, new Parameter(3, 5, 0) gives DLWRF, and new
                            // Parameter(192, 5, 0) gives the same name and unit under a different
                            // Number.
                            setLongWaveRadiation(number);
                            break;
                        case 6:
                            // For example, new Parameter(1, 6, 0) reaches setCloud(1) and gives
                            // TCDC, Total Cloud Cover, in %.
                            setCloud(number);
                            break;
                        case 7:
                            // Category 7 goes to setCAPE, whose entries include lifted indices,
                            // CAPE, CIN and helicity. For example, new Parameter(6, 7, 0) gives
                            // CAPE in J kg-1, and new Parameter(11, 7, 0) matches nothing because
                            // that table ends at 10.
                            setCAPE(number);
                            break;
                        // Category 19 is the only category above 7 in this discipline that has a
                        // table. Categories 8 to 18 are not routed, so new Parameter(0, 8, 0) ends
                        // in the default branch below.
                        case 19:
                            setPhysicalAtmosphericProperties(number);
                            break;
                        default:
                            // this.number is needed here because the constructor's own parameter
                            // is also named number. A bare number = -1 would change only the
                            // argument and leave the field at 0. The three string fields have no
                            // parameter of the same name, so they need no qualifier.
                            this.number = -1;
                            name = "undefined";
                            description = "undefined";
                            unit = "undefined";
                            break;
                    }
                    break;
                // Discipline 3 has only category 0, which goes to the two-entry image-format
                // table. Every other category under this discipline gets the sentinel.
                case 3:
                    switch (category)
                    {
                        case 0:
                            // Only numbers 1 and 2 produce an entry here. For example, new
                            // Parameter(2, 0, 3) gives SBTMP in Numeric, while new Parameter(0, 0,
                            // 3) matches nothing and leaves Number 0 with null strings.
                            setImageFormatProducts(number);
                            break;
                        default:
                            this.number = -1;
                            name = "undefined";
                            description = "undefined";
                            unit = "undefined";
                            break;
                    }
                    break;
                // Discipline 10 has four categories: 0 waves, 1 currents, 2 ice and 3 surface
                // properties. For example, new Parameter(3, 0, 10) gives HTSGW, significant height
                // of combined wind waves and swell, in m. new Parameter(3, 4, 10) gets the
                // sentinel because category 4 is not routed.
                case 10:
                    switch (category)
                    {
                        case 0:
                            setWaves(number);
                            break;
                        case 1:
                            // For example, new Parameter(2, 1, 10) reaches setCurrents(2) and
                            // gives UOGRD in m s-1; the single-code table has the same name under
                            // code 49.
                            setCurrents(number);
                            break;
                        case 2:
                            // For example, new Parameter(0, 2, 10) reaches setIce(0) and gives
                            // ICEC, Ice Cover, as a Proportion; the single-code table has the same
                            // name under code 91.
                            setIce(number);
                            break;
                        case 3:
                            // For example, new Parameter(0, 3, 10) gives WTMP, Water Temperature,
                            // K, and new Parameter(192, 3, 10) gives SURGE in m.
                            setSurfaceProperties(number);
                            break;
                        default:
                            this.number = -1;
                            name = "undefined";
                            description = "undefined";
                            unit = "undefined";
                            break;
                    }
                    break;
                // This branch handles an unknown discipline, including negative values. The same
                // four assignments appear in every default branch, so a -1 or "undefined" result
                // means only that the triple missed at some level. It does not say whether the
                // discipline or the category was unknown; a caller that needs to know must check
                // the discipline itself.
                default:
                    this.number = -1;
                    name = "undefined";
                    description = "undefined";
                    unit = "undefined";
                    break;
            }

        }

        /// <summary>
        /// Setups the CAPE.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setCAPE(int number)
        {
            // Called only from the triple constructor for discipline 0, category 7. It recognizes
            // numbers 0 to 10 and nothing else. A number outside that range leaves all four fields
            // untouched, which for a newly built object means Number 0 and null strings. The
            // parameter shares the field's name, so each case writes through this.number.
            switch (number)
            {
                case 0: this.number = 0;
                    // Entries in this table use three unit forms: K for the lifted and K-type
                    // indices, J kg-1 for CAPE and CIN, and the word Numeric for the sweat and
                    // energy-helicity indices. Code that scales values by unit must handle all
                    // three forms.
                    description = "Parcel Lifted Index (to 500 hPa)"; unit = "K"; name = "PLI";
                    break;
                case 1: this.number = 1;
                    description = "Best Lifted Index (to 500 hPa)"; unit = "K"; name = "BLI";
                    break;
                case 2: this.number = 2;
                    description = "K Index"; unit = "K"; name = "KX";
                    break;
                case 3: this.number = 3;
                    description = "KO Index"; unit = "K"; name = "KOX";
                    break;
                case 4: this.number = 4;
                    description = "Total Totals Index"; unit = "K"; name = "TOTALX";
                    break;
                case 5: this.number = 5;
                    description = "Sweat Index"; unit = "Numeric"; name = "SX";
                    break;
                case 6: this.number = 6;
                    // CAPE and CIN share the unit J kg-1 and differ only by number and name, so a
                    // consumer choosing between them must key on 6 or 7, or on the name.
                    description = "Convective Available Potential Energy"; unit = "J kg-1"; name = "CAPE";
                    break;
                case 7: this.number = 7;
                    description = "Convective Inhibition"; unit = "J kg-1"; name = "CIN";
                    break;
                case 8: this.number = 8;
                    description = "Storm Relative Helicity"; unit = "m2\u00A0s-2"; name = "HLCY";
                    break;
                case 9: this.number = 9;
                    description = "Energy Helicity Index"; unit = "Numeric"; name = "EHLX";
                    break;
                case 10: this.number = 10;
                    // 10 is the last recognized number here. The single-code table has the same
                    // name LFTX under 131, as the surface lifted index.
                    description = "Lifted Index"; unit = "K"; name = "LFTX";
                    break;

            }
        }

        /// <summary>
        /// Setups the surface properties.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setSurfaceProperties(int number)
        {
            // Called only from the triple constructor for discipline 10, category 3. It recognizes
            // 0 and 1, then 192 to 202, then 242 to 250. Numbers in the gaps leave the fields as
            // they were. Because the ranges are not contiguous, a loop from 0 up to some count
            // would not enumerate this table; the case labels are the only complete list.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Water Temperature"; unit = "K"; name = "WTMP";
                    break;
                case 1: this.number = 1;
                    description = "Deviation of Sea Level from Mean"; unit = "m"; name = "DSLM";
                    break;
                // 192 starts a second numbering range in the same category. Its entries have no
                // counterpart among 0 and 1; they add storm-surge, ocean-height, density,
                // heat-flux, trend and energy quantities.
                case 192: this.number = 192;
                    description = "Hurricane Storm Surge"; unit = "m"; name = "SURGE";
                    break;
                case 193: this.number = 193;
                    description = "Extra Tropical Storm Surge"; unit = "m"; name = "ETSRG";
                    break;
                case 194: this.number = 194;
                    description = "Ocean Surface Elevation Relative to Geoid"; unit = "m"; name = "ELEV";
                    break;
                case 195: this.number = 195;
                    description = "Sea Surface Height Relative to Geoid"; unit = "m"; name = "SSHG";
                    break;
                case 196: this.number = 196;
                    // This entry's unit is kg m-3, the only density unit in this table. The other
                    // entries use m, K, W m-2, J kg-1, kg m-2s-1 or a per-day rate, so a consumer
                    // must read Unit rather than assume metres.
                    description = "Ocean Mixed Layer Potential Density (Reference 2000m)"; unit = "kg m-3"; name = "P2OMLT";
                    break;
                case 197: this.number = 197;
                    description = "Net Air-Ocean Heat Flux"; unit = "W m-2"; name = "AOHFLX";
                    break;
                case 198: this.number = 198;
                    description = "Assimilative Heat Flux"; unit = "W m-2"; name = "ASHFL";
                    break;
                case 199: this.number = 199;
                    // 199 and 200 use the rate units degree per day and psu per day, written in
                    // words rather than in the exponent style used elsewhere in the category
                    // tables.
                    description = "Surface Temperature Trend"; unit = "degree per day"; name = "SSTT";
                    break;
                case 200: this.number = 200;
                    description = "Surface Salinity Trend"; unit = "psu per day"; name = "SSST";
                    break;
                case 201: this.number = 201;
                    description = "Kinetic Energy"; unit = "J kg-1"; name = "KENG";
                    break;
                case 202: this.number = 202;
                    description = "Salt Flux"; unit = "kg m-2s-1"; name = "SLTFL";
                    break;
                // The exceedance level rises 10 percent per code. 242 is 20 percent and 249 is 90
                // percent, so for 242 to 249 the level equals (code - 240) * 10; for example, (246
                // - 240) * 10 = 60, matching TCSRG60. 250 breaks the pattern and is the combined
                // surge-and-tide entry, also in m.
                case 242: this.number = 242;
                    description = "20% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG20";
                    break;
                case 243: this.number = 243;
                    description = "30% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG30";
                    break;
                case 244: this.number = 244;
                    description = "40% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG40";
                    break;
                case 245: this.number = 245;
                    description = "50% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG50";
                    break;
                case 246: this.number = 246;
                    description = "60% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG60";
                    break;
                case 247: this.number = 247;
                    description = "70% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG70";
                    break;
                case 248: this.number = 248;
                    description = "80% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG80";
                    break;
                case 249: this.number = 249;
                    description = "90% Tropical Cyclone Storm Surge Exceedance"; unit = "m"; name = "TCSRG90";
                    break;
                case 250: this.number = 250;
                    description = "Extra Tropical Storm Surge Combined Surge and Tide"; unit = "m"; name = "ETCWL";
                    break;

            }
        }

        /// <summary>
        /// Setups the ice.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setIce(int number)
        {
            // Called only from the triple constructor for discipline 10, category 2, and
            // recognizes the contiguous range 0 to 9. Drift direction uses the unit text degree
            // True with a capital T, as the current table does, while the wave table writes degree
            // true and the momentum table deg. Comparing direction units therefore needs
            // case-insensitive handling.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Ice Cover"; unit = "Proportion"; name = "ICEC";
                    break;
                case 1: this.number = 1;
                    description = "Ice Thickness"; unit = "m"; name = "ICETK";
                    break;
                case 2: this.number = 2;
                    description = "Direction of Ice Drift"; unit = "degree True"; name = "DICED";
                    break;
                case 3: this.number = 3;
                    description = "Speed of Ice Drift"; unit = "m s-1"; name = "SICED";
                    break;
                case 4: this.number = 4;
                    // The u and v drift components (4 and 5) differ only by the U or V in name and
                    // description and share m s-1. A consumer that combines them into speed and
                    // direction needs the two numbers from this same table.
                    description = "U-Component of Ice Drift"; unit = "m s-1"; name = "UICE";
                    break;
                case 5: this.number = 5;
                    description = "V-Component of Ice Drift"; unit = "m s-1"; name = "VICE";
                    break;
                case 6: this.number = 6;
                    description = "Ice Growth Rate"; unit = "m s-1"; name = "ICEG";
                    break;
                case 7: this.number = 7;
                    description = "Ice Divergence"; unit = "s-1"; name = "ICED";
                    break;
                case 8: this.number = 8;
                    description = "Ice Temperature"; unit = "K"; name = "ICETMP";
                    break;
                case 9: this.number = 9;
                    // 9 is the last ice entry. Its unit Pa m differs from the plain Pa used for
                    // pressure in the mass table, so pressure-like units also vary.
                    description = "Ice Internal Pressure"; unit = "Pa m"; name = "ICEPRS";
                    break;

            }
        }

        /// <summary>
        /// Setups the image format products.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setImageFormatProducts(int number)
        {
            // Called only from the triple constructor for discipline 3, category 0. Only numbers 1
            // and 2 are recognized. Number 0 and anything above 2 leave the fields untouched,
            // which for a newly built object means Number 0 and null strings.
            switch (number)
            {
                case 1: this.number = 1;
                    description = "Scaled Albedo"; unit = "SALBEDO"; name = "";
                    break;
                case 2: this.number = 2;
                    description = "Scaled Brightness Temperature"; unit = "Numeric"; name = "SBTMP";
                    break;
            }
        }

        /// <summary>
        /// Setups the currents.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setCurrents(int number)
        {
            // Called only from the triple constructor for discipline 10, category 1. It recognizes
            // 0 to 3 and 192 to 195. The u and v entries come in pairs (2 and 3, 192 and 193, 194
            // and 195) that differ only by U or V in the name, and every speed or component here
            // uses m s-1.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Current Direction"; unit = "degree True"; name = "DIRC";
                    break;
                case 1: this.number = 1;
                    description = "Current Speed"; unit = "m s-1"; name = "SPC";
                    break;
                case 2: this.number = 2;
                    description = "U-Component of Current"; unit = "m s-1"; name = "UOGRD";
                    break;
                case 3: this.number = 3;
                    description = "V-Component of Current"; unit = "m s-1"; name = "VOGRD";
                    break;
                // The 192 to 195 entries have no counterpart among 0 to 3. They hold mixed-layer
                // and barotropic velocities, unlike the upper ranges of the cloud, mass, momentum
                // and moisture tables, which repeat lower entries.
                case 192: this.number = 192;
                    description = "Ocean Mixed Layer U Velocity"; unit = "m s-1"; name = "OMLU";
                    break;
                case 193: this.number = 193;
                    description = "Ocean Mixed Layer V Velocity"; unit = "m s-1"; name = "OMLV";
                    break;
                case 194: this.number = 194;
                    description = "Barotropic U velocity"; unit = "m s-1"; name = "UBARO";
                    break;
                case 195: this.number = 195;
                    description = "Barotropic V velocity"; unit = "m s-1"; name = "VBARO";
                    break;

            }
        }

        /// <summary>
        /// Setups the waves.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setWaves(int number)
        {
            // Called only from the triple constructor for discipline 10, category 0, and
            // recognizes the contiguous range 0 to 63, the longest unbroken run among the category
            // tables. Units are mostly m, s, degree true, degree, m s-1, N m-2 or proportion. A
            // dash appears on dimensionless items such as the spectra and the drag coefficient,
            // which is different from the empty unit in the single-code table's wave spectra.
            switch (number)
            {
                case 0: this.number = 0;
                    // Entries 0 to 2 share one description with suffixes (1), (2) and (3). In the
                    // single-code table the same three names appear as 28 to 30, with an empty
                    // unit instead of a dash.
                    description = "Wave Spectra (1)"; unit = "-"; name = "WVSP1";
                    break;
                case 1: this.number = 1;
                    description = "Wave Spectra (2)"; unit = "-"; name = "WVSP2";
                    break;
                case 2: this.number = 2;
                    description = "Wave Spectra (3)"; unit = "-"; name = "WVSP3";
                    break;
                case 3: this.number = 3;
                    description = "Significant Height of Combined Wind Waves and Swell"; unit = "m"; name = "HTSGW";
                    break;
                case 4: this.number = 4;
                    description = "Direction of Wind Waves"; unit = "degree true"; name = "WVDIR";
                    break;
                case 5: this.number = 5;
                    description = "Significant Height of Wind Waves"; unit = "m"; name = "SHWW";
                    break;
                case 6: this.number = 6;
                    description = "Mean Period of Wind Waves"; unit = "s"; name = "MPWW";
                    break;
                case 7: this.number = 7;
                    description = "Direction of Swell Waves"; unit = "degree true"; name = "SWDIR";
                    break;
                case 8: this.number = 8;
                    description = "Significant Height of Swell Waves"; unit = "m"; name = "SWELL";
                    break;
                case 9: this.number = 9;
                    description = "Mean Period of Swell Waves"; unit = "s"; name = "SWPER";
                    break;
                case 10: this.number = 10;
                    description = "Primary Wave Direction"; unit = "degree true"; name = "DIRPW";
                    break;
                case 11: this.number = 11;
                    description = "Primary Wave Mean Period"; unit = "s"; name = "PERPW";
                    break;
                case 12: this.number = 12;
                    description = "Secondary Wave Direction"; unit = "degree true"; name = "DIRSW";
                    break;
                case 13: this.number = 13;
                    description = "Secondary Wave Mean Period"; unit = "s"; name = "PERSW";
                    break;
                case 14: this.number = 14;
                    description = "Direction of Combined Wind Waves and Swell"; unit = "degree true"; name = "WWSDIR";
                    break;
                case 15: this.number = 15;
                    description = "Mean Period of Combined Wind Waves and Swell"; unit = "s"; name = "MWSPER";
                    break;
                case 16: this.number = 16;
                    description = "Coefficient of Drag With Waves"; unit = "-"; name = "CDWW";
                    break;
                case 17: this.number = 17;
                    // FRICV is also the name of momentum entries 30 and 197, so the same name can
                    // be reached from discipline 0 and from discipline 10. Only the full triple
                    // tells them apart, and the object does not keep it.
                    description = "Friction Velocity"; unit = "m s-1"; name = "FRICV";
                    break;
                case 18: this.number = 18;
                    description = "Wave Stress"; unit = "N m-2"; name = "WSTR";
                    break;
                case 19: this.number = 19;
                    description = "Normalised Waves Stress"; unit = "-"; name = "NWSTR";
                    break;
                case 20: this.number = 20;
                    description = "Mean Square Slope of Waves"; unit = "-"; name = "MSSW";
                    break;
                case 21: this.number = 21;
                    description = "U-component Surface Stokes Drift"; unit = "m s-1"; name = "USSD";
                    break;
                case 22: this.number = 22;
                    description = "V-component Surface Stokes Drift"; unit = "m s-1"; name = "VSSD";
                    break;
                case 23: this.number = 23;
                    description = "Period of Maximum Individual Wave Height"; unit = "s"; name = "PMAXWH";
                    break;
                case 24: this.number = 24;
                    description = "Maximum Individual Wave Height"; unit = "m"; name = "MAXWH";
                    break;
                case 25: this.number = 25;
                    description = "Inverse Mean Wave Frequency"; unit = "s"; name = "IMWF";
                    break;
                case 26: this.number = 26;
                    description = "Inverse Mean Frequency of The Wind Waves"; unit = "s"; name = "IMFWW";
                    break;
                case 27: this.number = 27;
                    description = "Inverse Mean Frequency of The Total Swell"; unit = "s"; name = "IMFTSW";
                    break;
                case 28: this.number = 28;
                    description = "Mean Zero-Crossing Wave Period"; unit = "s"; name = "MZWPER";
                    break;
                case 29: this.number = 29;
                    description = "Mean Zero-Crossing Period of The Wind Waves"; unit = "s"; name = "MZPWW";
                    break;
                case 30: this.number = 30;
                    description = "Mean Zero-Crossing Period of The Total Swell"; unit = "s"; name = "MZPTSW";
                    break;
                case 31: this.number = 31;
                    description = "Wave Directional Width"; unit = "-"; name = "WDIRW";
                    break;
                case 32: this.number = 32;
                    // Directional-width entries 31 to 33 use a dash, while the directional-spread
                    // entries 53, 58 and 59 later in this table use degree. Two quantities that
                    // both describe spread therefore carry different unit text.
                    description = "Directional Width of The Wind Waves"; unit = "-"; name = "DIRWWW";
                    break;
                case 33: this.number = 33;
                    description = "Directional Width of The Total Swell"; unit = "-"; name = "DIRWTS";
                    break;
                case 34: this.number = 34;
                    description = "Peak Wave Period"; unit = "s"; name = "PWPER";
                    break;
                case 35: this.number = 35;
                    description = "Peak Period of The Wind Waves"; unit = "s"; name = "PPERWW";
                    break;
                case 36: this.number = 36;
                    description = "Peak Period of The Total Swell"; unit = "s"; name = "PPERTS";
                    break;
                case 37: this.number = 37;
                    description = "Altimeter Wave Height"; unit = "m"; name = "ALTWH";
                    break;
                case 38: this.number = 38;
                    description = "Altimeter Corrected Wave Height"; unit = "m"; name = "ALCWH";
                    break;
                case 39: this.number = 39;
                    description = "Altimeter Range Relative Correction"; unit = "-"; name = "ALRRC";
                    break;
                case 40: this.number = 40;
                    description = "10 Metre Neutral Wind Speed Over Waves"; unit = "m s-1"; name = "MNWSOW";
                    break;
                case 41: this.number = 41;
                    description = "10 Metre Wind Direction Over Waves"; unit = "degree true"; name = "MWDIRW";
                    break;
                case 42: this.number = 42;
                    // 42 has the compound unit m-2s rad-1, and 45 to 48 use s-1 or m s-2. These
                    // spectral entries are the only ones in this table whose units go beyond the
                    // metre, second and degree forms.
                    description = "Wave Engery Spectrum"; unit = "m-2s rad-1"; name = "WESP";
                    break;
                case 43: this.number = 43;
                    description = "Kurtosis of The Sea Surface Elevation Due to Waves"; unit = "-"; name = "KSSEDW";
                    break;
                case 44: this.number = 44;
                    description = "Benjamin-Feir Index"; unit = "-"; name = "BENINX";
                    break;
                case 45: this.number = 45;
                    description = "Spectral Peakedness Factor"; unit = "s-1"; name = "SPFTR";
                    break;
                case 46: this.number = 46;
                    description = "2-Dimension Spectral Energy Density E(f,?)"; unit = "m s-2"; name = "2DSED";
                    break;
                case 47: this.number = 47;
                    description = "Frequency Spectral Energy Density"; unit = "m s-2"; name = "FSEED";
                    break;
                case 48: this.number = 48;
                    description = "Directional Spectral Energy Density"; unit = "m s-2"; name = "DIRSED";
                    break;
                case 49: this.number = 49;
                    // Number 49 is a recognized case. It sets Number to 49 and Description to
                    // Reserved, and it leaves Name and Unit as empty strings, not null. Code that
                    // treats a null Name as a missed lookup will count 49 as found, with an empty
                    // short name.
                    description = "Reserved"; unit = ""; name = ""; 
                    break;
                case 50: this.number = 50;
                    description = "Significant Wave Height"; unit = "m"; name = "HSIGN";
                    break;
                case 51: this.number = 51;
                    description = "Peak Direction"; unit = "degree true"; name = "PKDIR";
                    break;
                case 52: this.number = 52;
                    // 52 and 54 use the unit word proportion in lower case, while the ice and
                    // cloud tables write Proportion with a capital P, so this unit word also needs
                    // case-insensitive comparison.
                    description = "Wave Steepness"; unit = "proportion"; name = "MNSTP";
                    break;
                case 53: this.number = 53;
                    description = "Mean Wave Directional Spread"; unit = "degree"; name = "DMSPR";
                    break;
                case 54: this.number = 54;
                    description = "Wind-Forced Fraction of the Wave Spectrum"; unit = "proportion"; name = "WFFRAC";
                    break;
                case 55: this.number = 55;
                    description = "Energy Mean Wave Period (TMM1)"; unit = "s"; name = "TEMM1";
                    break;
                case 56: this.number = 56;
                    description = "First Directional Moments Mean Wave Direction"; unit = "degree true"; name = "DIR11";
                    break;
                case 57: this.number = 57;
                    description = "Second Directional Moments Mean Wave Direction"; unit = "degree true"; name = "DIR22";
                    break;
                case 58: this.number = 58;
                    description = "First Directional Moments Mean Directional Spread"; unit = "degree"; name = "DSPR11";
                    break;
                case 59: this.number = 59;
                    description = "Second Directional Moments Mean Directional Spread"; unit = "degree"; name = "DSPR22";
                    break;
                case 60: this.number = 60;
                    description = "Mean Wave Length"; unit = "m"; name = "WLEN";
                    break;
                case 61: this.number = 61;
                    // Radiation-stress components 61 to 63 differ only by the xx, yy or xy in name
                    // and description, and share N m-2. 63 is the last wave number recognized; 64
                    // and above leave the fields untouched.
                    description = "Sxx Component Radiation Stress"; unit = "N m-2"; name = "RDSXX";
                    break;
                case 62: this.number = 62;
                    description = "Syy Component Radiation Stress"; unit = "N m-2"; name = "RDSYY";
                    break;
                case 63: this.number = 63;
                    description = "Sxy Component Radiation Stress"; unit = "N m-2"; name = "RDSXY";
                    break;


            }
        }

        /// <summary>
        /// Setups the physical atmospheric properties.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setPhysicalAtmosphericProperties(int number)
        {
            // Called only from the triple constructor for discipline 0, category 19. The entries
            // with assignments are 0 to 26, 192 to 222 and 232 to 234. Many unit strings here are
            // not physical units but refer to another code table (See Table 4.206 and similar) or
            // give the word categorical. A value under such an entry is a class code to be looked
            // up, so display code should not print it as a number followed by the unit text.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Visibility"; unit = "m"; name = "VIS";
                    break;
                case 1: this.number = 1;
                    description = "Albedo"; unit = "%"; name = "ALBDO";
                    break;
                case 2: this.number = 2;
                    // Probability entries here (2, and 197 to 202) use %, as do the albedo entries
                    // 1, 17 to 19 and 211 to 214. The unit alone therefore does not separate
                    // probabilities from fractions of light; the name or number does.
                    description = "Thunderstorm Probability"; unit = "%"; name = "TSTM";
                    break;
                case 3: this.number = 3;
                    description = "Mixed Layer Depth"; unit = "m"; name = "MIXHT";
                    break;
                case 4: this.number = 4;
                    // 4, 7, 10, 12, 13 and 14 each point to a different code table in their unit
                    // text. The decoded value is an index into that table, which this class does
                    // not provide.
                    description = "Volcanic Ash"; unit = "See Table 4.206"; name = "VOLASH";
                    break;
                case 5: this.number = 5;
                    description = "Icing Top"; unit = "m"; name = "ICIT";
                    break;
                case 6: this.number = 6;
                    description = "Icing Base"; unit = "m"; name = "ICIB";
                    break;
                case 7: this.number = 7;
                    description = "Icing"; unit = "See Table 4.207"; name = "ICI";
                    break;
                case 8: this.number = 8;
                    description = "Turbulence Top"; unit = "m"; name = "TURBT";
                    break;
                case 9: this.number = 9;
                    description = "Turbulence Base"; unit = "m"; name = "TURBB";
                    break;
                case 10: this.number = 10;
                    description = "Turbulence"; unit = "See Table 4.208"; name = "TURB";
                    break;
                case 11: this.number = 11;
                    description = "Turbulent Kinetic Energy"; unit = "J kg-1"; name = "TKE";
                    break;
                case 12: this.number = 12;
                    description = "Planetary Boundary Layer Regime"; unit = "See Table 4.209"; name = "PBLREG";
                    break;
                case 13: this.number = 13;
                    description = "Contrail Intensity"; unit = "See Table 4.210"; name = "CONTI";
                    break;
                case 14: this.number = 14;
                    description = "Contrail Engine Type"; unit = "See Table 4.211"; name = "CONTET";
                    break;
                case 15: this.number = 15;
                    description = "Contrail Top"; unit = "m"; name = "CONTT";
                    break;
                case 16: this.number = 16;
                    description = "Contrail Base"; unit = "m"; name = "CONTB";
                    break;
                case 17: this.number = 17;
                    description = "Maximum Snow Albedosee Note 1"; unit = "%"; name = "MXSALB";
                    break;
                case 18: this.number = 18;
                    description = "Snow-Free Albedo"; unit = "%"; name = "SNFALB";
                    break;
                case 19: this.number = 19;
                    description = "Snow Albedo"; unit = "%"; name = "SALBD";
                    break;
                case 20: this.number = 20;
                    description = "Icing"; unit = "%"; name = "ICIP";
                    break;
                case 21: this.number = 21;
                    description = "In-Cloud Turbulence"; unit = "%"; name = "CTP";
                    break;
                case 22: this.number = 22;
                    description = "Clear Air Turbulence (CAT)"; unit = "%"; name = "CAT";
                    break;
                case 23: this.number = 23;
                    description = "Supercooled Large Droplet (SLD) Probabilitysee Note 2"; unit = "%"; name = "SLDP";
                    break;
                case 24: this.number = 24;
                    description = "Convective Turbulent Kinetic Energy"; unit = "J kg-1"; name = "CONTKE";
                    break;
                case 25: this.number = 25;
                    // 25 and several entries from 205 upward store an empty unit. For these
                    // entries an empty Unit means the table gives none, not that the lookup
                    // failed, since Name is still set.
                    description = "Weather Interpretation ww (WMO)"; unit = ""; name = "WIWW";
                    break;
                case 26: this.number = 26;
                    description = "Convective Outlook"; unit = "See Table 4.224"; name = "CONVO";
                    break;
                // 192 and 193 repeat the names MXSALB and SNFALB from 17 and 18, with slightly
                // different descriptions. The number, not the name, decides which of the twin
                // entries an object holds.
                case 192: this.number = 192;
                    description = "Maximum Snow Albedo"; unit = "%"; name = "MXSALB";
                    break;
                case 193: this.number = 193;
                    description = "Snow-Free Albedo"; unit = "%"; name = "SNFALB";
                    break;
                case 194: this.number = 194;
                    // 194 to 196 end their descriptions with a trailing space and use the unit
                    // word categorical. A string comparison on Description must trim the text
                    // first to match the text without the space.
                    description = "Slight risk convective outlook "; unit = "categorical"; name = "SRCONO";
                    break;
                case 195: this.number = 195;
                    description = "Moderate risk convective outlook "; unit = "categorical"; name = "MRCONO";
                    break;
                case 196: this.number = 196;
                    description = "High risk convective outlook "; unit = "categorical"; name = "HRCONO";
                    break;
                case 197: this.number = 197;
                    description = "Tornado probability"; unit = "%"; name = "TORPROB";
                    break;
                case 198: this.number = 198;
                    description = "Hail probability"; unit = "%"; name = "HAILPROB";
                    break;
                case 199: this.number = 199;
                    description = "Wind probability"; unit = "%"; name = "WINDPROB";
                    break;
                case 200: this.number = 200;
                    description = "Significant Tornado probability"; unit = "%"; name = "STORPROB";
                    break;
                case 201: this.number = 201;
                    description = "Significant Hail probability"; unit = "%"; name = "SHAILPRO";
                    break;
                case 202: this.number = 202;
                    description = "Significant Wind probability"; unit = "%"; name = "SWINDPRO";
                    break;
                case 203: this.number = 203;
                    // 203, 220 and 222 point to the same code table in their unit text, so
                    // categorical thunderstorm, categorical severe thunderstorm and convection
                    // potential are decoded against one shared list.
                    description = "Categorical Thunderstorm"; unit = "Code table 4.222"; name = "TSTMC";
                    break;
                case 204: this.number = 204;
                    description = "Number of mixed layers next to surface"; unit = "integer"; name = "MIXLY";
                    break;
                case 205: this.number = 205;
                    description = "Flight Category"; unit = ""; name = "FLGHT";
                    break;
                case 206: this.number = 206;
                    description = "Confidence - Ceiling"; unit = ""; name = "CICEL";
                    break;
                case 207: this.number = 207;
                    description = "Confidence - Visibility"; unit = ""; name = "CIVIS";
                    break;
                case 208: this.number = 208;
                    description = "Confidence - Flight Category"; unit = ""; name = "CIFLT";
                    break;
                case 209: this.number = 209;
                    description = "Low-Level aviation interest"; unit = ""; name = "LAVNI";
                    break;
                case 210: this.number = 210;
                    description = "High-Level aviation interest"; unit = ""; name = "HAVNI";
                    break;
                case 211: this.number = 211;
                    description = "Visible, Black Sky Albedo"; unit = "%"; name = "SBSALB";
                    break;
                case 212: this.number = 212;
                    description = "Visible, White Sky Albedo"; unit = "%"; name = "SWSALB";
                    break;
                case 213: this.number = 213;
                    description = "Near IR, Black Sky Albedo"; unit = "%"; name = "NBSALB";
                    break;
                case 214: this.number = 214;
                    description = "Near IR, White Sky Albedo"; unit = "%"; name = "NWSALB";
                    break;
                case 215: this.number = 215;
                    description = "Total Probability of Severe Thunderstorms (Days 2,3)"; unit = "%"; name = "PRSVR";
                    break;
                case 216: this.number = 216;
                    description = "Total Probability of Extreme Severe Thunderstorms (Days 2,3)"; unit = "%"; name = "PRSIGSVR";
                    break;
                case 217: this.number = 217;
                    description = "Supercooled Large Droplet (SLD) Icingsee Note 2"; unit = "See Table 4.207"; name = "SIPD";
                    break;
                case 218: this.number = 218;
                    description = "Radiative emissivity"; unit = ""; name = "EPSR";
                    break;
                case 219: this.number = 219;
                    description = "Turbulence Potential Forecast Index"; unit = ""; name = "TPFI";
                    break;
                case 220: this.number = 220;
                    description = "Categorical Severe Thunderstorm"; unit = "Code table 4.222"; name = "SVRTS";
                    break;
                case 221: this.number = 221;
                    description = "Probability of Convection"; unit = "%"; name = "PROCON";
                    break;
                case 222: this.number = 222;
                    description = "Convection Potential"; unit = "Code table 4.222"; name = "CONVP";
                    break;
                // 232 stores its unit as log10 (kg m-3), so a value under this entry is a base-10
                // logarithm. Converting it to a density means raising 10 to the value: for
                // example, a value of -6 gives 10^-6 kg m-3. 233 and 234 use non-dim.
                case 232: this.number = 232;
                    description = "Volcanic Ash Forecast Transport and Dispersion"; unit = "log10 (kg m-3)"; name = "VAFTD";
                    break;
                case 233: this.number = 233;
                    description = "Icing probability"; unit = "non-dim"; name = "ICPRB";
                    break;
                case 234: this.number = 234;
                    description = "Icing severity"; unit = "non-dim"; name = "ICSEV";
                    break;
                case 223:
                    break;
                case 224:
                    break;
                case 225:
                    break;
                case 226:
                    break;
                case 227:
                    break;
                case 228:
                    break;
                case 229:
                    break;
                case 230:
                    break;
                case 231:
                    break;

            }
        }

        /// <summary>
        /// Setups the cloud.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setCloud(int number)
        {
            // Called only from the triple constructor for discipline 0, category 6. It recognizes
            // 0 to 33 and 192 to 201. Entries 192 to 199 repeat the names of 14 to 21 (CDLYR,
            // CWORK, CUEFI, TCOND, TCOLW, TCOLI, TCOLC, FICE), and 201 repeats 33 (SUNSD),
            // sometimes with a different unit word. For example, 16 uses Proportion where 194 uses
            // non-dim, and 21 uses Proportion where 199 uses non-dim.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Cloud Ice"; unit = "kg m-2"; name = "CICE";
                    break;
                case 1: this.number = 1;
                    description = "Total Cloud Cover"; unit = "%"; name = "TCDC";
                    break;
                case 2: this.number = 2;
                    description = "Convective Cloud Cover"; unit = "%"; name = "CDCON";
                    break;
                case 3: this.number = 3;
                    // The asterisks on the low, medium and high cloud cover descriptions are part
                    // of the stored text, not formatting added by this class, so they appear
                    // wherever Description is shown.
                    description = "Low Cloud Cover*"; unit = "%"; name = "LCDC";
                    break;
                case 4: this.number = 4;
                    description = "Medium Cloud Cover*"; unit = "%"; name = "MCDC";
                    break;
                case 5: this.number = 5;
                    description = "High Cloud Cover*"; unit = "%"; name = "HCDC";
                    break;
                case 6: this.number = 6;
                    description = "Cloud Water"; unit = "kg m-2"; name = "CWAT";
                    break;
                case 7: this.number = 7;
                    description = "Cloud Amount"; unit = "%"; name = "CDCA";
                    break;
                case 8: this.number = 8;
                    // 8 and 10 give a code-table reference as their unit, so values under them are
                    // class codes rather than measurements. The other entries use %, m, kg m-2, kg
                    // kg-1, J kg-1, kg-1, m-3, s, Proportion or Numeric.
                    description = "Cloud Type"; unit = "See Table 4.203"; name = "CDCT";
                    break;
                case 9: this.number = 9;
                    description = "Thunderstorm Maximum Tops"; unit = "m"; name = "TMAXT";
                    break;
                case 10: this.number = 10;
                    description = "Thunderstorm Coverage"; unit = "See Table 4.204"; name = "THUNC";
                    break;
                case 11: this.number = 11;
                    description = "Cloud Base"; unit = "m"; name = "CDCB";
                    break;
                case 12: this.number = 12;
                    description = "Cloud Top"; unit = "m"; name = "CDCT";
                    break;
                case 13: this.number = 13;
                    description = "Ceiling"; unit = "m"; name = "CEIL";
                    break;
                case 14: this.number = 14;
                    description = "Non-Convective Cloud Cover"; unit = "%"; name = "CDLYR";
                    break;
                case 15: this.number = 15;
                    description = "Cloud Work Function"; unit = "J kg-1"; name = "CWORK";
                    break;
                case 16: this.number = 16;
                    description = "Convective Cloud Efficiency"; unit = "Proportion"; name = "CUEFI";
                    break;
                case 17: this.number = 17;
                    description = "Total Condensate"; unit = "kg kg-1"; name = "TCOND";
                    break;
                case 18: this.number = 18;
                    description = "Total Column-Integrated Cloud Water"; unit = "kg m-2"; name = "TCOLW";
                    break;
                case 19: this.number = 19;
                    description = "Total Column-Integrated Cloud Ice"; unit = "kg m-2"; name = "TCOLI";
                    break;
                case 20: this.number = 20;
                    description = "Total Column-Integrated Condensate"; unit = "kg m-2"; name = "TCOLC";
                    break;
                case 21: this.number = 21;
                    description = "Ice fraction of total condensate"; unit = "Proportion"; name = "FICE";
                    break;
                case 22: this.number = 22;
                    description = "Cloud Cover"; unit = "%"; name = "CDCC";
                    break;
                case 23: this.number = 23;
                    description = "Cloud Ice Mixing Ratio"; unit = "kg kg-1"; name = "CDCIMR";
                    break;
                case 24: this.number = 24;
                    description = "Sunshine"; unit = "Numeric"; name = "SUNS";
                    break;
                case 25: this.number = 25;
                    description = "Horizontal Extent of Cumulonimbus (CB)"; unit = "%"; name = "CBHE";
                    break;
                case 26: this.number = 26;
                    description = "Height of Convective Cloud Base"; unit = "m"; name = "HCONCB";
                    break;
                case 27: this.number = 27;
                    description = "Height of Convective Cloud Top"; unit = "m"; name = "HCONCT";
                    break;
                case 28: this.number = 28;
                    // 28 to 31 separate the number of particles per unit mass (kg-1) from the
                    // number per unit volume (m-3), for droplets and for ice. Only the unit and
                    // the words Concentration and Density in the description distinguish the
                    // pairs.
                    description = "Number Concentration of Cloud Droplets"; unit = "kg-1"; name = "NCONCD";
                    break;
                case 29: this.number = 29;
                    description = "Number Concentration of Cloud Ice"; unit = "kg-1"; name = "NCCICE";
                    break;
                case 30: this.number = 30;
                    description = "Number Density of Cloud Droplets"; unit = "m-3"; name = "NDENCD";
                    break;
                case 31: this.number = 31;
                    description = "Number Density of Cloud Ice"; unit = "m-3"; name = "NDCICE";
                    break;
                case 32: this.number = 32;
                    description = "Fraction of Cloud Cover "; unit = "Numeric"; name = "FRACCC";
                    break;
                case 33: this.number = 33;
                    description = "Sunshine Duration"; unit = "s"; name = "SUNSD";
                    break;
                // First entry of the upper range. For 192 to 199 the lower twin is the code minus
                // 178: for example, 196 - 178 = 18, and both are TCOLW. 200 (MFLUX) has no lower
                // twin, and 201 pairs with 33 instead of 23.
                case 192: this.number = 192;
                    description = "Non-Convective Cloud Cover"; unit = "%"; name = "CDLYR";
                    break;
                case 193: this.number = 193;
                    description = "Cloud Work Function"; unit = "J kg-1"; name = "CWORK";
                    break;
                case 194: this.number = 194;
                    description = "Convective Cloud Efficiency"; unit = "non-dim"; name = "CUEFI";
                    break;
                case 195: this.number = 195;
                    description = "Total Condensate"; unit = "kg kg-1"; name = "TCOND";
                    break;
                case 196: this.number = 196;
                    description = "Total Column-Integrated Cloud Water"; unit = "kg m-2"; name = "TCOLW";
                    break;
                case 197: this.number = 197;
                    description = "Total Column-Integrated Cloud Ice"; unit = "kg m-2"; name = "TCOLI";
                    break;
                case 198: this.number = 198;
                    description = "Total Column-Integrated Condensate"; unit = "kg m-2"; name = "TCOLC";
                    break;
                case 199: this.number = 199;
                    description = "Ice fraction of total condensate"; unit = "non-dim"; name = "FICE";
                    break;
                case 200: this.number = 200;
                    description = "Convective Cloud Mass Flux"; unit = "Pa s-1"; name = "MFLUX";
                    break;
                case 201: this.number = 201;
                    description = "Sunshine Duration"; unit = "s"; name = "SUNSD";
                    break;


            }
        }

        /// <summary>
        /// Setups the long wave radiation.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setLongWaveRadiation(int number)
        {
            // Called only from the triple constructor for discipline 0, category 5. It recognizes
            // 0 to 6 and 192 to 197. 192 and 193 repeat 3 and 4 (DLWRF, ULWRF) word for word, and
            // the rest of the upper range has no lower twin. Every entry uses W m-2 except 194, a
            // heating rate in K s-1.
            switch (number)
            {
                case 0: this.number = 0;
                    // The asterisks on 0 to 2 belong to the stored description and match the
                    // short-wave entries 0 to 2. The single-code table gives the same names,
                    // NLWRS, NLWRT and LWAVR, under 112, 114 and 115.
                    description = "Net Long-Wave Radiation Flux (Surface)*"; unit = "W m-2"; name = "NLWRS";
                    break;
                case 1: this.number = 1;
                    description = "Net Long-Wave Radiation Flux (Top of Atmosphere)*"; unit = "W m-2"; name = "NLWRT";
                    break;
                case 2: this.number = 2;
                    description = "Long-Wave Radiation Flux*"; unit = "W m-2"; name = "LWAVR";
                    break;
                case 3: this.number = 3;
                    description = "Downward Long-Wave Rad. Flux"; unit = "W m-2"; name = "DLWRF";
                    break;
                case 4: this.number = 4;
                    description = "Upward Long-Wave Rad. Flux"; unit = "W m-2"; name = "ULWRF";
                    break;
                case 5: this.number = 5;
                    description = "Net Long-Wave Radiation Flux"; unit = "W m-2"; name = "NLWRF";
                    break;
                case 6: this.number = 6;
                    description = "Net Long-Wave Radiation Flux, Clear Sky"; unit = "W m-2"; name = "NLWRCS";
                    break;
                case 192: this.number = 192;
                    description = "Downward Long-Wave Rad. Flux"; unit = "W m-2"; name = "DLWRF";
                    break;
                case 193: this.number = 193;
                    description = "Upward Long-Wave Rad. Flux"; unit = "W m-2"; name = "ULWRF";
                    break;
                case 194: this.number = 194;
                    description = "Long-Wave Radiative Heating Rate"; unit = "K s-1"; name = "LWHR";
                    break;
                case 195: this.number = 195;
                    description = "Clear Sky Upward Long Wave Flux"; unit = "W m-2"; name = "CSULF";
                    break;
                case 196: this.number = 196;
                    description = "Clear Sky Downward Long Wave Flux"; unit = "W m-2"; name = "CSDLF";
                    break;
                case 197: this.number = 197;
                    description = "Cloud Forcing Net Long Wave Flux"; unit = "W m-2"; name = "CFNLF";
                    break;

            }
        }

        /// <summary>
        /// Setups the short wave radiation.
        /// </summary>
        /// <param name="Number">The number.</param>
        private void setShortWaveRadiation(int Number)
        {
            // Called only from the triple constructor for discipline 0, category 4. It recognizes
            // 0 to 12, 50 and 51, and 192 to 205. The parameter here is spelled Number with a
            // capital N, so it does not hide the field, and each bare number = assignment below
            // writes the field directly. Renaming the parameter to lowercase number without adding
            // this. would send every assignment to the argument and leave the field at 0.
            switch (Number)
            {
                // The field receives the same value that was matched, as in the other tables. For
                // example, Number 0 gives NSWRS, and the single-code table has the same name under
                // 111.
                case 0: number = 0;
                    description = "Net Short-Wave Radiation Flux (Surface)*"; unit = "W m-2"; name = "NSWRS";
                    break;
                case 1: number = 1;
                    description = "Net Short-Wave Radiation Flux (Top of Atmosphere)*"; unit = "W m-2"; name = "NSWRT";
                    break;
                case 2: number = 2;
                    description = "Short-Wave Radiation Flux*"; unit = "W m-2"; name = "SWAVR";
                    break;
                case 3: number = 3;
                    description = "Global Radiation Flux"; unit = "W m-2"; name = "GRAD";
                    break;
                case 4: number = 4;
                    description = "Brightness Temperature"; unit = "K"; name = "BRTMP";
                    break;
                case 5: number = 5;
                    // The radiance entries 5 and 6 use the units W m-1sr-1 and W m-3sr-1, with no
                    // space between the exponent and sr. A unit parser that splits on spaces will
                    // see one token there.
                    description = "Radiance (with respect to wave number)"; unit = "W m-1sr-1"; name = "LWRAD";
                    break;
                case 6: number = 6;
                    description = "Radiance (with respect to wavelength)"; unit = "W m-3sr-1"; name = "SWRAD";
                    break;
                case 7: number = 7;
                    description = "Downward Short-Wave Radiation Flux"; unit = "W m-2"; name = "DSWRF";
                    break;
                case 8: number = 8;
                    description = "Upward Short-Wave Radiation Flux"; unit = "W m-2"; name = "USWRF";
                    break;
                case 9: number = 9;
                    description = "Net Short Wave Radiation Flux"; unit = "W m-2"; name = "NSWRF";
                    break;
                case 10: number = 10;
                    description = "Photosynthetically Active Radiation"; unit = "W m-2"; name = "PHOTAR";
                    break;
                case 11: number = 11;
                    description = "Net Short-Wave Radiation Flux, Clear Sky"; unit = "W m-2"; name = "NSWRFCS";
                    break;
                case 12: number = 12;
                    description = "Downward UV Radiation"; unit = "W m-2"; name = "DWUVR";
                    break;
                // 50 and 51 stand alone between 12 and 192. The two UV index entries use different
                // unit text, Numeric and W m-2, and both keep a double asterisk in the stored
                // description.
                case 50: number = 50;
                    description = "UV Index (Under Clear Sky)**"; unit = "Numeric"; name = "UVIUCS";
                    break;
                case 51: number = 51;
                    description = "UV Index**"; unit = "W m-2"; name = "UVI";
                    break;
                // 192 and 193 repeat 7 and 8 (DSWRF, USWRF) with identical text. 194 to 205 have
                // no lower twin.
                case 192: number = 192;
                    description = "Downward Short-Wave Radiation Flux"; unit = "W m-2"; name = "DSWRF";
                    break;
                case 193: number = 193;
                    description = "Upward Short-Wave Radiation Flux"; unit = "W m-2"; name = "USWRF";
                    break;
                case 194: number = 194;
                    description = "UV-B Downward Solar Flux"; unit = "W m-2"; name = "DUVB";
                    break;
                case 195: number = 195;
                    description = "Clear sky UV-B Downward Solar Flux"; unit = "W m-2"; name = "CDUVB";
                    break;
                case 196: number = 196;
                    description = "Clear Sky Downward Solar Flux"; unit = "W m-2"; name = "CSDSF";
                    break;
                case 197: number = 197;
                    description = "Solar Radiative Heating Rate"; unit = "K s-1"; name = "SWHR";
                    break;
                case 198: number = 198;
                    description = "Clear Sky Upward Solar Flux"; unit = "W m-2"; name = "CSUSF";
                    break;
                case 199: number = 199;
                    description = "Cloud Forcing Net Solar Flux"; unit = "W m-2"; name = "CFNSF";
                    break;
                case 200: number = 200;
                    description = "Visible Beam Downward Solar Flux"; unit = "W m-2"; name = "VBDSF";
                    break;
                case 201: number = 201;
                    description = "Visible Diffuse Downward Solar Flux"; unit = "W m-2"; name = "VDDSF";
                    break;
                case 202: number = 202;
                    description = "Near IR Beam Downward Solar Flux"; unit = "W m-2"; name = "NBDSF";
                    break;
                case 203: number = 203;
                    description = "Near IR Diffuse Downward Solar Flux"; unit = "W m-2"; name = "NDDSF";
                    break;
                case 204: number = 204;
                    // 204 and 205 are total-radiation fluxes. The single-code table has the same
                    // names DTRF and UTRF under 232 and 233.
                    description = "Downward Total Radiation Flux"; unit = "W m-2"; name = "DTRF";
                    break;
                case 205: number = 205;
                    description = "Upward Total Radiation Flux"; unit = "W m-2"; name = "UTRF";
                    break;



            }
        }

        /// <summary>
        /// Setups the mass.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setMass(int number)
        {
            // Called only from the triple constructor for discipline 0, category 3. It recognizes
            // 0 to 25 and 192 to 212. 193 to 197 repeat the names of 15 to 19 (5WAVH, U-GWD,
            // V-GWD, HPBL, 5WAVA), so in that stretch the lower code is the upper code minus 178;
            // for example, 196 - 178 = 18 for HPBL. 192 and 198 to 212 have no lower twin.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Pressure"; unit = "Pa"; name = "PRES";
                    break;
                case 1: this.number = 1;
                    description = "Pressure Reduced to MSL"; unit = "Pa"; name = "PRMSL";
                    break;
                case 2: this.number = 2;
                    description = "Pressure Tendency"; unit = "Pa s-1"; name = "PTEND";
                    break;
                case 3: this.number = 3;
                    description = "ICAO Standard Atmosphere Reference Height"; unit = "m"; name = "ICAHT";
                    break;
                case 4: this.number = 4;
                    description = "Geopotential"; unit = "m2 s-2"; name = "GP";
                    break;
                case 5: this.number = 5;
                    // Geopotential height (5) and geopotential height anomaly (9) use gpm, while
                    // geometric height (6) and standard deviation of height (7) use m. The unit
                    // string shows which kind of height an entry carries.
                    description = "Geopotential Height"; unit = "gpm"; name = "HGT";
                    break;
                case 6: this.number = 6;
                    description = "Geometric Height"; unit = "m"; name = "DIST";
                    break;
                case 7: this.number = 7;
                    description = "Standard Deviation of Height"; unit = "m"; name = "HSTDV";
                    break;
                case 8: this.number = 8;
                    description = "Pressure Anomaly"; unit = "Pa"; name = "PRESA";
                    break;
                case 9: this.number = 9;
                    description = "Geopotential Height Anomaly"; unit = "gpm"; name = "GPA";
                    break;
                case 10: this.number = 10;
                    description = "Density"; unit = "kg m-3"; name = "DEN";
                    break;
                case 11: this.number = 11;
                    description = "Altimeter Setting"; unit = "Pa"; name = "ALTS";
                    break;
                case 12: this.number = 12;
                    description = "Thickness"; unit = "m"; name = "THICK";
                    break;
                case 13: this.number = 13;
                    description = "Pressure Altitude"; unit = "m"; name = "PRESALT";
                    break;
                case 14: this.number = 14;
                    description = "Density Altitude"; unit = "m"; name = "DENALT";
                    break;
                case 15: this.number = 15;
                    // Some names begin with a digit (5WAVH, 5WAVA) and some contain a hyphen
                    // (U-GWD, V-GWD). A name cannot be assumed to be a valid identifier or free of
                    // punctuation, for example when used as a column or variable name.
                    description = "5-Wave Geopotential Height"; unit = "gpm"; name = "5WAVH";
                    break;
                case 16: this.number = 16;
                    description = "Zonal Flux of Gravity Wave Stress"; unit = "N m-2"; name = "U-GWD";
                    break;
                case 17: this.number = 17;
                    description = "Meridional Flux of Gravity Wave Stress"; unit = "N m-2"; name = "V-GWD";
                    break;
                case 18: this.number = 18;
                    description = "Planetary Boundary Layer Height"; unit = "m"; name = "HPBL";
                    break;
                case 19: this.number = 19;
                    description = "5-Wave Geopotential Height Anomaly"; unit = "gpm"; name = "5WAVA";
                    break;
                case 20: this.number = 20;
                    description = "Standard Deviation of Sub-Grid Scale Orography"; unit = "m"; name = "SDSGSO";
                    break;
                case 21: this.number = 21;
                    description = "Angle of Sub-Grid Scale Orography"; unit = "rad"; name = "AOSGSO";
                    break;
                case 22: this.number = 22;
                    description = "Slope of Sub-Grid Scale Orography"; unit = "Numeric"; name = "SSGSO";
                    break;
                case 23: this.number = 23;
                    description = "Gravity Wave Dissipation"; unit = "W m-2"; name = "GWD";
                    break;
                case 24: this.number = 24;
                    description = "Anisotropy of Sub-Grid Scale Orography"; unit = "Numeric"; name = "ASGSO";
                    break;
                case 25: this.number = 25;
                    // 25 is the natural logarithm of pressure in Pa with unit Numeric, whereas 206
                    // below is the logarithm of pressure in kPa. The two therefore differ by
                    // ln(1000), about 6.9078, for the same pressure.
                    description = "Natural Logarithm of Pressure in Pa"; unit = "Numeric"; name = "NLPRES";
                    break;
                case 192: this.number = 192;
                    description = "MSLP (Eta model reduction)"; unit = "Pa"; name = "MSLET";
                    break;
                case 193: this.number = 193;
                    description = "5-Wave Geopotential Height"; unit = "gpm"; name = "5WAVH";
                    break;
                case 194: this.number = 194;
                    description = "Zonal Flux of Gravity Wave Stress"; unit = "N m-2"; name = "U-GWD";
                    break;
                case 195: this.number = 195;
                    description = "Meridional Flux of Gravity Wave Stress"; unit = "N m-2"; name = "V-GWD";
                    break;
                case 196: this.number = 196;
                    description = "Planetary Boundary Layer Height"; unit = "m"; name = "HPBL";
                    break;
                case 197: this.number = 197;
                    description = "5-Wave Geopotential Height Anomaly"; unit = "gpm"; name = "5WAVA";
                    break;
                case 198: this.number = 198;
                    description = "MSLP (MAPS System Reduction)"; unit = "Pa"; name = "MSLMA";
                    break;
                case 199: this.number = 199;
                    description = "3-hr pressure tendency (Std. Atmos. Reduction)"; unit = "Pa s-1"; name = "TSLSA";
                    break;
                case 200: this.number = 200;
                    description = "Pressure of level from which parcel was lifted"; unit = "Pa"; name = "PLPL";
                    break;
                case 201: this.number = 201;
                    description = "X-gradient of Log Pressure"; unit = "m-1"; name = "LPSX";
                    break;
                case 202: this.number = 202;
                    description = "Y-gradient of Log Pressure"; unit = "m-1"; name = "LPSY";
                    break;
                case 203: this.number = 203;
                    description = "X-gradient of Height"; unit = "m-1"; name = "HGTX";
                    break;
                case 204: this.number = 204;
                    description = "Y-gradient of Height"; unit = "m-1"; name = "HGTY";
                    break;
                case 205: this.number = 205;
                    description = "Layer Thickness"; unit = "m"; name = "LAYTH";
                    break;
                case 206: this.number = 206;
                    // 206 stores ln (kPa) as its unit, so the value is a natural logarithm of a
                    // pressure in kilopascals, not pascals. exp(value) * 1000 gives Pa; for
                    // example, a value of 4.6 gives about 99.5 kPa, or about 99,500 Pa.
                    description = "Natural Log of Surface Pressure"; unit = "ln (kPa)"; name = "NLGSP";
                    break;
                case 207: this.number = 207;
                    description = "Convective updraft mass flux"; unit = "kg m-2s-1"; name = "CNVUMF";
                    break;
                case 208: this.number = 208;
                    description = "Convective downdraft mass flux"; unit = "kg m-2s-1"; name = "CNVDMF";
                    break;
                case 209: this.number = 209;
                    description = "Convective detrainment mass flux"; unit = "kg m-2s-1"; name = "CNVDEMF";
                    break;
                case 210: this.number = 210;
                    // 210 stores an empty unit, as does momentum entry 218. An empty Unit here
                    // means the table gives none, while Name is still set.
                    description = "Mass Point Model Surface"; unit = ""; name = "LMH";
                    break;
                case 211: this.number = 211;
                    description = "Geopotential Height (nearest grid point)"; unit = "gpm"; name = "HGTN";
                    break;
                case 212: this.number = 212;
                    description = "Pressure (nearest grid point)"; unit = "Pa"; name = "PRESN";
                    break;

            }
        }

        /// <summary>
        /// Setups the momentum.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setMomentum(int number)
        {
            // Called only from the triple constructor for discipline 0, category 2. It recognizes
            // 0 to 33 and 192 to 224. 192 to 197 repeat 25 to 30 (VWSH, MFLX, USTM, VSTM, CD,
            // FRICV), so in that stretch the lower code is the upper code minus 167; for example,
            // 194 - 167 = 27 for USTM. CD differs in its unit word: Numeric at 29 and non-dim at
            // 196.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Wind Direction (from which blowing)"; unit = "  true"; name = "WDIR";
                    break;
                case 1: this.number = 1;
                    description = "Wind Speed"; unit = "m s-1"; name = "WIND";
                    break;
                case 2: this.number = 2;
                    // The same quantity has different Number values depending on which constructor
                    // built it. This entry is UGRD with unit m s-1 under number 2 of this
                    // category, while the single-code constructor gives UGRD for code 33 with unit
                    // m/s.
                    description = "U-Component of Wind"; unit = "m s-1"; name = "UGRD";
                    break;
                case 3: this.number = 3;
                    description = "V-Component of Wind"; unit = "m s-1"; name = "VGRD";
                    break;
                case 4: this.number = 4;
                    description = "Stream Function"; unit = "m2 s-1"; name = "STRM";
                    break;
                case 5: this.number = 5;
                    description = "Velocity Potential"; unit = "m2 s-1"; name = "VPOT";
                    break;
                case 6: this.number = 6;
                    description = "Montgomery Stream Function"; unit = "m2 s-2"; name = "MNTSF";
                    break;
                case 7: this.number = 7;
                    description = "Sigma Coordinate Vertical Velocity"; unit = "s-1"; name = "SGCVV";
                    break;
                case 8: this.number = 8;
                    description = "Vertical Velocity (Pressure)"; unit = "Pa s-1"; name = "VVEL";
                    break;
                case 9: this.number = 9;
                    description = "Vertical Velocity (Geometric)"; unit = "m s-1"; name = "DZDT";
                    break;
                case 10: this.number = 10;
                    description = "Absolute Vorticity"; unit = "s-1"; name = "ABSV";
                    break;
                case 11: this.number = 11;
                    description = "Absolute Divergence"; unit = "s-1"; name = "ABSD";
                    break;
                case 12: this.number = 12;
                    description = "Relative Vorticity"; unit = "s-1"; name = "RELV";
                    break;
                case 13: this.number = 13;
                    description = "Relative Divergence"; unit = "s-1"; name = "RELD";
                    break;
                case 14: this.number = 14;
                    description = "Potential Vorticity"; unit = "K m2 kg-1s-1"; name = "PVORT";
                    break;
                case 15: this.number = 15;
                    description = "Vertical U-Component Shear"; unit = "s-1"; name = "VUCSH";
                    break;
                case 16: this.number = 16;
                    description = "Vertical V-Component Shear"; unit = "s-1"; name = "VVCSH";
                    break;
                case 17: this.number = 17;
                    description = "Momentum Flux, U-Component"; unit = "N m-2"; name = "UFLX";
                    break;
                case 18: this.number = 18;
                    description = "Momentum Flux, V-Component"; unit = "N m-2"; name = "VFLX";
                    break;
                case 19: this.number = 19;
                    description = "Wind Mixing Energy"; unit = "J"; name = "WMIXE";
                    break;
                case 20: this.number = 20;
                    description = "Boundary Layer Dissipation"; unit = "W m-2"; name = "BLYDP";
                    break;
                case 21: this.number = 21;
                    // 21 to 24 carry maximum-wind and gust values in m s-1. The single-code table
                    // has GUST under 180, described there as the surface wind gust.
                    description = "Maximum Wind Speed"; unit = "m s-1"; name = "MAXGUST";
                    break;
                case 22: this.number = 22;
                    description = "Wind Speed (Gust)"; unit = "m s-1"; name = "GUST";
                    break;
                case 23: this.number = 23;
                    description = "U-Component of Wind (Gust)"; unit = "m s-1"; name = "UGUST";
                    break;
                case 24: this.number = 24;
                    description = "V-Component of Wind (Gust)"; unit = "m s-1"; name = "VGUST";
                    break;
                case 25: this.number = 25;
                    description = "Vertical Speed Shear"; unit = "s-1"; name = "VWSH";
                    break;
                case 26: this.number = 26;
                    description = "Horizontal Momentum Flux"; unit = "N m-2"; name = "MFLX";
                    break;
                case 27: this.number = 27;
                    description = "U-Component Storm Motion"; unit = "m s-1"; name = "USTM";
                    break;
                case 28: this.number = 28;
                    description = "V-Component Storm Motion"; unit = "m s-1"; name = "VSTM";
                    break;
                case 29: this.number = 29;
                    description = "Drag Coefficient"; unit = "Numeric"; name = "CD";
                    break;
                case 30: this.number = 30;
                    description = "Frictional Velocity"; unit = "m s-1"; name = "FRICV";
                    break;
                case 31: this.number = 31;
                    description = "Turbulent Diffusion Coefficient for Momentum "; unit = "m2 s-1"; name = "TDCMOM";
                    break;
                case 32: this.number = 32;
                    description = "Eta Coordinate Vertical Velocity"; unit = "s-1"; name = "ETACVV";
                    break;
                case 33: this.number = 33;
                    description = "Wind Fetch"; unit = "m"; name = "WINDF";
                    break;
                case 192: this.number = 192;
                    description = "Vertical Speed Shear"; unit = "s-1"; name = "VWSH";
                    break;
                case 193: this.number = 193;
                    description = "Horizontal Momentum Flux"; unit = "N m-2"; name = "MFLX";
                    break;
                case 194: this.number = 194;
                    description = "U-Component Storm Motion"; unit = "m s-1"; name = "USTM";
                    break;
                case 195: this.number = 195;
                    description = "V-Component Storm Motion"; unit = "m s-1"; name = "VSTM";
                    break;
                case 196: this.number = 196;
                    description = "Drag Coefficient"; unit = "non-dim"; name = "CD";
                    break;
                case 197: this.number = 197;
                    description = "Frictional Velocity"; unit = "m s-1"; name = "FRICV";
                    break;
                case 198: this.number = 198;
                    // 198 to 203 give latitudes and longitudes tied to the U, V and pressure
                    // points, using the unit word deg, where the ice and wave tables write degree.
                    description = "Latitude of U Wind Component of Velocity"; unit = "deg"; name = "LAUV";
                    break;
                case 199: this.number = 199;
                    description = "Longitude of U Wind Component of Velocity"; unit = "deg"; name = "LOUV";
                    break;
                case 200: this.number = 200;
                    description = "Latitude of V Wind Component of Velocity"; unit = "deg"; name = "LAVV";
                    break;
                case 201: this.number = 201;
                    description = "Longitude of V Wind Component of Velocity"; unit = "deg"; name = "LOVV";
                    break;
                case 202: this.number = 202;
                    description = "Latitude of Presure Point"; unit = "deg"; name = "LAPP";
                    break;
                case 203: this.number = 203;
                    description = "Longitude of Presure Point"; unit = "deg"; name = "LOPP";
                    break;
                case 204: this.number = 204;
                    description = "Vertical Eddy Diffusivity Heat exchange"; unit = "m2 s-1"; name = "VEDH";
                    break;
                case 205: this.number = 205;
                    description = "Covariance between Meridional and Zonal"; unit = "m2 s-2"; name = "COVMZ";
                    break;
                case 206: this.number = 206;
                    // 206 and 207 use the unit K*m s-1 with an asterisk for multiplication, the
                    // only entries here that join unit factors that way.
                    description = "Covariance between Temperature and Zonal"; unit = "K*m s-1"; name = "COVTZ";
                    break;
                case 207: this.number = 207;
                    description = "Covariance between Temperature and Meridional"; unit = "K*m s-1"; name = "COVTM";
                    break;
                case 208: this.number = 208;
                    description = "Vertical Diffusion Zonal Acceleration"; unit = "m s-2"; name = "VDFUA";
                    break;
                case 209: this.number = 209;
                    description = "Vertical Diffusion Meridional Acceleration"; unit = "m s-2"; name = "VDFVA";
                    break;
                case 210: this.number = 210;
                    description = "Gravity wave drag zonal acceleration"; unit = "m s-2"; name = "GWDU";
                    break;
                case 211: this.number = 211;
                    description = "Gravity wave drag meridional acceleration"; unit = "m s-2"; name = "GWDV";
                    break;
                case 212: this.number = 212;
                    description = "Convective zonal momentum mixing acceleration"; unit = "m s-2"; name = "CNVU";
                    break;
                case 213: this.number = 213;
                    description = "Convective meridional momentum mixing acceleration"; unit = "m s-2"; name = "CNVV";
                    break;
                case 214: this.number = 214;
                    description = "Tendency of vertical velocity"; unit = "m s-2"; name = "WTEND";
                    break;
                case 215: this.number = 215;
                    description = "Omega (Dp/Dt) divide by density"; unit = "K"; name = "OMGALF";
                    break;
                case 216: this.number = 216;
                    description = "Convective Gravity wave drag zonal acceleration"; unit = "m s-2"; name = "CNGWDU";
                    break;
                case 217: this.number = 217;
                    description = "Convective Gravity wave drag meridional acceleration"; unit = "m s-2"; name = "CNGWDV";
                    break;
                case 218: this.number = 218;
                    description = "Velocity Point Model Surface"; unit = ""; name = "LMV";
                    break;
                case 219: this.number = 219;
                    // 219 uses 1/s/m, a slash form unusual among the category tables. The
                    // single-code table's PVMW (139) uses the same unit with a slightly different
                    // name.
                    description = "Potential Vorticity (Mass-Weighted)"; unit = "1/s/m"; name = "PVMWW";
                    break;
                case 220: this.number = 220;
                    // 220 and 221 end their descriptions with a trailing space, so trim before
                    // comparing. 224 (VRATE) is the last momentum entry; 225 and above leave the
                    // fields untouched.
                    description = "Hourly Maximum of Upward Vertical Velocity "; unit = "m s-1"; name = "MAXUVV";
                    break;
                case 221: this.number = 221;
                    description = "Hourly Maximum of Downward Vertical Velocity "; unit = "m s-1"; name = "MAXDVV";
                    break;
                case 222: this.number = 222;
                    description = "U Component of Hourly Maximum 10m Wind Speed"; unit = "m s-1"; name = "MAXUW";
                    break;
                case 223: this.number = 223;
                    description = "V Component of Hourly Maximum 10m Wind Speed"; unit = "m s-1"; name = "MAXVW";
                    break;
                case 224: this.number = 224;
                    description = "Ventilation Rate"; unit = "m2 s-1"; name = "VRATE";
                    break;

            }
        }

        /// <summary>
        /// Setups the moisture.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setMoisture(int number)
        {
            // Called only from the triple constructor for discipline 0, category 1. This is the
            // largest category table: it recognizes 0 to 62, 64 to 86, 90 to 92, 192 to 227, and
            // 241 and 242. Codes 63, 87 to 89, 93 to 191 and 228 to 240 have no case and leave the
            // fields untouched, which for a newly built object means Number 0 and null strings.
            switch (number)
            {
                case 0: this.number = 0;
                    description = "Specific Humidity"; unit = "kg kg-1"; name = "SPFH";
                    break;
                case 1: this.number = 1;
                    description = "Relative Humidity"; unit = "%"; name = "RH";
                    break;
                case 2: this.number = 2;
                    description = "Humidity Mixing Ratio"; unit = "kg kg-1"; name = "MIXR";
                    break;
                case 3: this.number = 3;
                    description = "Precipitable Water"; unit = "kg m-2"; name = "PWAT";
                    break;
                case 4: this.number = 4;
                    description = "Vapour Pressure"; unit = "Pa"; name = "VAPP";
                    break;
                case 5: this.number = 5;
                    description = "Saturation Deficit"; unit = "Pa"; name = "SATD";
                    break;
                case 6: this.number = 6;
                    description = "Evaporation"; unit = "kg m-2"; name = "EVP";
                    break;
                case 7: this.number = 7;
                    description = "Precipitation Rate"; unit = "kg m-2 s-1"; name = "PRATE";
                    break;
                case 8: this.number = 8;
                    description = "Total Precipitation"; unit = "kg m-2"; name = "APCP";
                    break;
                case 9: this.number = 9;
                    description = "Large-Scale Precipitation (non-convective)"; unit = "kg m-2"; name = "NCPCP";
                    break;
                case 10: this.number = 10;
                    description = "Convective Precipitation"; unit = "kg m-2"; name = "ACPCP";
                    break;
                case 11: this.number = 11;
                    description = "Snow Depth"; unit = "m"; name = "SNOD";
                    break;
                case 12: this.number = 12;
                    description = "Snowfall Rate Water Equivalent"; unit = "kg m-2 s-1"; name = "SRWEQ";
                    break;
                case 13: this.number = 13;
                    description = "Water Equivalent of Accumulated Snow Depth"; unit = "kg m-2"; name = "WEASD";
                    break;
                case 14: this.number = 14;
                    description = "Convective Snow"; unit = "kg m-2"; name = "SNOC";
                    break;
                case 15: this.number = 15;
                    description = "Large-Scale Snow"; unit = "kg m-2"; name = "SNOL";
                    break;
                case 16: this.number = 16;
                    description = "Snow Melt"; unit = "kg m-2"; name = "SNOM";
                    break;
                case 17: this.number = 17;
                    description = "Snow Age"; unit = "day"; name = "SNOAG";
                    break;
                case 18: this.number = 18;
                    description = "Absolute Humidity"; unit = "kg m-3"; name = "ABSH";
                    break;
                case 19: this.number = 19;
                    // 19 and 30 refer to other code tables in their unit text, and 33 to 36 refer
                    // to Code table 4.222. Values under these entries are class codes, not
                    // amounts.
                    description = "Precipitation Type"; unit = "See Table 4.201"; name = "PTYPE";
                    break;
                case 20: this.number = 20;
                    description = "Integrated Liquid Water"; unit = "kg m-2"; name = "ILIQW";
                    break;
                case 21: this.number = 21;
                    description = "Condensate"; unit = "kg kg-1"; name = "TCOND";
                    break;
                case 22: this.number = 22;
                    description = "Cloud Mixing Ratio"; unit = "kg kg-1"; name = "CLWMR";
                    break;
                case 23: this.number = 23;
                    description = "Ice Water Mixing Ratio"; unit = "kg kg-1"; name = "ICMR";
                    break;
                case 24: this.number = 24;
                    description = "Rain Mixing Ratio"; unit = "kg kg-1"; name = "RWMR";
                    break;
                case 25: this.number = 25;
                    description = "Snow Mixing Ratio"; unit = "kg kg-1"; name = "SNMR";
                    break;
                case 26: this.number = 26;
                    // 26 (Horizontal Moisture Convergence) and 38 (Horizontal Moisture Divergence)
                    // store the same name MCONV and the same unit. Only Number and Description
                    // tell them apart.
                    description = "Horizontal Moisture Convergence"; unit = "kg kg-1 s-1"; name = "MCONV";
                    break;
                case 27: this.number = 27;
                    description = "Maximum Relative Humidity"; unit = "%"; name = "MAXRH";
                    break;
                case 28: this.number = 28;
                    description = "Maximum Absolute Humidity"; unit = "kg m-3"; name = "MAXAH";
                    break;
                case 29: this.number = 29;
                    description = "Total Snowfall"; unit = "m"; name = "ASNOW";
                    break;
                case 30: this.number = 30;
                    description = "Precipitable Water Category"; unit = "See Table 4.202"; name = "PWCAT";
                    break;
                case 31: this.number = 31;
                    description = "Hail"; unit = "m"; name = "HAIL";
                    break;
                case 32: this.number = 32;
                    description = "Graupel"; unit = "kg kg-1"; name = "GRLE";
                    break;
                case 33: this.number = 33;
                    description = "Categorical Rain"; unit = "Code table 4.222"; name = "CRAIN";
                    break;
                case 34: this.number = 34;
                    description = "Categorical Freezing Rain"; unit = "Code table 4.222"; name = "CFRZR";
                    break;
                case 35: this.number = 35;
                    description = "Categorical Ice Pellets"; unit = "Code table 4.222"; name = "CICEP";
                    break;
                case 36: this.number = 36;
                    description = "Categorical Snow"; unit = "Code table 4.222"; name = "CSNOW";
                    break;
                case 37: this.number = 37;
                    description = "Convective Precipitation Rate"; unit = "kg m-2 s-1"; name = "CPRAT";
                    break;
                case 38: this.number = 38;
                    description = "Horizontal Moisture Divergence"; unit = "kg kg-1 s-1"; name = "MCONV";
                    break;
                case 39: this.number = 39;
                    description = "Percent frozen precipitation"; unit = "%"; name = "CPOFP";
                    break;
                case 40: this.number = 40;
                    description = "Potential Evaporation"; unit = "kg m-2"; name = "PEVAP";
                    break;
                case 41: this.number = 41;
                    description = "Potential Evaporation Rate"; unit = "W m-2"; name = "PEVPR";
                    break;
                case 42: this.number = 42;
                    description = "Snow Cover"; unit = "%"; name = "SNOWC";
                    break;
                case 43: this.number = 43;
                    // 43 uses Proportion and 44 uses Numeric, while their upper twins 202 and 203
                    // use non-dim. The unit words for dimensionless values vary between twins of
                    // one entry.
                    description = "Rain Fraction of Total Cloud Water"; unit = "Proportion"; name = "FRAIN";
                    break;
                case 44: this.number = 44;
                    description = "Rime Factor"; unit = "Numeric"; name = "RIME";
                    break;
                case 45: this.number = 45;
                    description = "Total Column Integrated Rain"; unit = "kg m-2"; name = "TCOLR";
                    break;
                case 46: this.number = 46;
                    description = "Total Column Integrated Snow"; unit = "kg m-2"; name = "TCOLS";
                    break;
                case 47: this.number = 47;
                    // 47 keeps (to deprecate) inside its stored description, so the text shown to
                    // users includes that remark unless display code removes it.
                    description = "Large Scale Water Precipitation (Non-Convective)  (to deprecate)"; unit = "kg m-2"; name = "LSWP";
                    break;
                case 48: this.number = 48;
                    description = "Convective Water Precipitation"; unit = "kg m-2"; name = "CWP";
                    break;
                case 49: this.number = 49;
                    description = "Total Water Precipitation"; unit = "kg m-2"; name = "TWATP";
                    break;
                case 50: this.number = 50;
                    description = "Total Snow Precipitation"; unit = "kg m-2"; name = "TSNOWP";
                    break;
                case 51: this.number = 51;
                    description = "Total Column Water"; unit = "kg m-2"; name = "TCWAT";
                    break;
                case 52: this.number = 52;
                    description = "Total Precipitation Rate"; unit = "kg m-2 s-1"; name = "TPRATE";
                    break;
                case 53: this.number = 53;
                    description = "Total Snowfall Rate Water Equivalent"; unit = "kg m-2 s-1"; name = "TSRWE";
                    break;
                case 54: this.number = 54;
                    description = "Large Scale Precipitation Rate"; unit = "kg m-2 s-1"; name = "LSPRATE";
                    break;
                case 55: this.number = 55;
                    description = "Convective Snowfall Rate Water Equivalent"; unit = "kg m-2 s-1"; name = "CSRWE";
                    break;
                case 56: this.number = 56;
                    description = "Large Scale Snowfall Rate Water Equivalent"; unit = "kg m-2 s-1"; name = "LSSRWE";
                    break;
                case 57: this.number = 57;
                    description = "Total Snowfall Rate"; unit = "m s-1"; name = "TSRATE";
                    break;
                case 58: this.number = 58;
                    description = "Convective Snowfall Rate"; unit = "m s-1"; name = "CSRATE";
                    break;
                case 59: this.number = 59;
                    description = "Large Scale Snowfall Rate"; unit = "m s-1"; name = "LSSRATE";
                    break;
                case 60: this.number = 60;
                    description = "Snow Depth Water Equivalent"; unit = "kg m-2"; name = "SDWE";
                    break;
                case 61: this.number = 61;
                    description = "Snow Density"; unit = "kg m-3"; name = "SDEN";
                    break;
                case 62: this.number = 62;
                    description = "Snow Evaporation"; unit = "kg m-2"; name = "SEVAP";
                    break;
                // The run jumps from 62 to 64, so new Parameter(63, 1, 0) leaves Number 0 and null
                // strings, while 62 and 64 both give entries.
                case 64: this.number = 64;
                    description = "Total Column Integrated Water Vapour"; unit = "kg m-2"; name = "TCIWV";
                    break;
                case 65: this.number = 65;
                    description = "Rain Precipitation Rate"; unit = "kg m-2 s-1"; name = "RPRATE";
                    break;
                case 66: this.number = 66;
                    description = "Snow Precipitation Rate"; unit = "kg m-2 s-1"; name = "SPRATE";
                    break;
                case 67: this.number = 67;
                    description = "Freezing Rain Precipitation Rate"; unit = "kg m-2 s-1"; name = "FPRATE";
                    break;
                case 68: this.number = 68;
                    description = "Ice Pellets Precipitation Rate"; unit = "kg m-2 s-1"; name = "IPRATE";
                    break;
                case 69: this.number = 69;
                    // 69 and 70 use the names TCOLW and TCOLI, which are also the names of cloud
                    // entries 18, 19, 196 and 197. The same name can be reached through two
                    // categories.
                    description = "Total Column Integrate Cloud Water"; unit = "kg m-2"; name = "TCOLW";
                    break;
                case 70: this.number = 70;
                    description = "Total Column Integrate Cloud Ice"; unit = "kg m-2"; name = "TCOLI";
                    break;
                case 71: this.number = 71;
                    // 71, 73, 76, 77, 79, 80 and 82 end their descriptions with a trailing space.
                    // Trim before comparing them with text from other tables.
                    description = "Hail Mixing Ratio "; unit = "kg kg-1"; name = "HAILMXR";
                    break;
                case 72: this.number = 72;
                    description = "Total Column Integrate Hail"; unit = "kg m-2"; name = "TCOLH";
                    break;
                case 73: this.number = 73;
                    description = "Hail Prepitation Rate "; unit = "kg m-2 s-1"; name = "HAILPR";
                    break;
                case 74: this.number = 74;
                    description = "Total Column Integrate Graupel"; unit = "kg m-2"; name = "TCOLG";
                    break;
                case 75: this.number = 75;
                    description = "Graupel (Snow Pellets) Prepitation Rate"; unit = "kg m-2 s-1"; name = "GPRATE";
                    break;
                case 76: this.number = 76;
                    description = "Convective Rain Rate "; unit = "kg m-2 s-1"; name = "CRRATE";
                    break;
                case 77: this.number = 77;
                    description = "Large Scale Rain Rate "; unit = "kg m-2 s-1"; name = "LSRRATE";
                    break;
                case 78: this.number = 78;
                    description = "Total Column Integrate Water"; unit = "kg m-2"; name = "TCOLWA";
                    break;
                case 79: this.number = 79;
                    description = "Evaporation Rate "; unit = "kg m-2 s-1"; name = "EVARATE";
                    break;
                case 80: this.number = 80;
                    description = "Total Condensate "; unit = "kg kg-1"; name = "TOTCON";
                    break;
                case 81: this.number = 81;
                    description = "Total Column-Integrate Condensate"; unit = "kg m-2"; name = "TCICON";
                    break;
                case 82: this.number = 82;
                    description = "Cloud Ice Mixing Ratio "; unit = "kg kg-1"; name = "CIMIXR";
                    break;
                case 83: this.number = 83;
                    description = "Specific Cloud Liquid Water Content"; unit = "kg kg-1"; name = "SCLLWC";
                    break;
                case 84: this.number = 84;
                    description = "Specific Cloud Ice Water Content"; unit = "kg kg-1"; name = "SCLIWC";
                    break;
                case 85: this.number = 85;
                    description = "Specific Rain Water Content"; unit = "kg kg-1"; name = "SRAINW";
                    break;
                case 86: this.number = 86;
                    description = "Specific Snow Water Content"; unit = "kg kg-1"; name = "SSNOWW";
                    break;
                case 90: this.number = 90;
                    description = "Total Kinematic Moisture Flux"; unit = "kg kg-1 m s-1"; name = "TKMFLX";
                    break;
                case 91: this.number = 91;
                    description = "U-component (zonal) Kinematic Moisture Flux"; unit = "kg kg-1 m s-1"; name = "UKMFLX";
                    break;
                case 92: this.number = 92;
                    description = "V-component (meridional) Kinematic Moisture Flux"; unit = "kg kg-1 m s-1"; name = "VKMFLX";
                    break;
                // From 192 to 205 each entry except 198 has the name of the code minus 159. For
                // example, 192 - 159 = 33 for CRAIN and 205 - 159 = 46 for TCOLS. 198 is MINRH,
                // while 39 is CPOFP. Where twins differ, it is in the unit word (43 Proportion,
                // 202 non-dim) or the wording of the description.
                case 192: this.number = 192;
                    description = "Categorical Rain"; unit = "Code table 4.222"; name = "CRAIN";
                    break;
                case 193: this.number = 193;
                    description = "Categorical Freezing Rain"; unit = "Code table 4.222"; name = "CFRZR";
                    break;
                case 194: this.number = 194;
                    description = "Categorical Ice Pellets"; unit = "Code table 4.222"; name = "CICEP";
                    break;
                case 195: this.number = 195;
                    description = "Categorical Snow"; unit = "Code table 4.222"; name = "CSNOW";
                    break;
                case 196: this.number = 196;
                    description = "Convective Precipitation Rate"; unit = "kg m-2 s-1"; name = "CPRAT";
                    break;
                case 197: this.number = 197;
                    description = "Horizontal Moisture Divergence"; unit = "kg kg-1 s-1"; name = "MCONV";
                    break;
                case 198: this.number = 198;
                    description = "Minimum Relative Humidity"; unit = "%"; name = "MINRH";
                    break;
                case 199: this.number = 199;
                    description = "Potential Evaporation"; unit = "kg m-2"; name = "PEVAP";
                    break;
                case 200: this.number = 200;
                    description = "Potential Evaporation Rate"; unit = "W m-2"; name = "PEVPR";
                    break;
                case 201: this.number = 201;
                    description = "Snow Cover"; unit = "%"; name = "SNOWC";
                    break;
                case 202: this.number = 202;
                    description = "Rain Fraction of Total Liquid Water"; unit = "non-dim"; name = "FRAIN";
                    break;
                case 203: this.number = 203;
                    description = "Rime Factor"; unit = "non-dim"; name = "RIME";
                    break;
                case 204: this.number = 204;
                    description = "Total Column Integrated Rain"; unit = "kg m-2"; name = "TCOLR";
                    break;
                case 205: this.number = 205;
                    description = "Total Column Integrated Snow"; unit = "kg m-2"; name = "TCOLS";
                    break;
                case 206: this.number = 206;
                    description = "Total Icing Potential Diagnostic"; unit = "non-dim"; name = "TIPD";
                    break;
                case 207: this.number = 207;
                    description = "Number concentration for ice particles"; unit = "non-dim"; name = "NCIP";
                    break;
                case 208: this.number = 208;
                    // 208 (SNOT) has the same name as temperature entry 18, another name shared
                    // across categories. Only the category tells which entry is meant.
                    description = "Snow temperature"; unit = "K"; name = "SNOT";
                    break;
                case 209: this.number = 209;
                    description = "Total column-integrated supercooled liquid water"; unit = "kg m-2"; name = "TCLSW";
                    break;
                case 210: this.number = 210;
                    description = "Total column-integrated melting ice"; unit = "kg m-2"; name = "TCOLM";
                    break;
                case 211: this.number = 211;
                    // 211 uses cm/day, one of the few slash units in the category tables, so a
                    // unit parser that expects only the space-and-exponent style must also handle
                    // this form.
                    description = "Evaporation - Precipitation"; unit = "cm/day"; name = "EMNP";
                    break;
                case 212: this.number = 212;
                    description = "Sublimation (evaporation from snow)"; unit = "W m-2"; name = "SBSNO";
                    break;
                case 213: this.number = 213;
                    description = "Deep Convective Moistening Rate"; unit = "kg kg-1 s-1"; name = "CNVMR";
                    break;
                case 214: this.number = 214;
                    description = "Shallow Convective Moistening Rate"; unit = "kg kg-1 s-1"; name = "SHAMR";
                    break;
                case 215: this.number = 215;
                    description = "Vertical Diffusion Moistening Rate"; unit = "kg kg-1 s-1"; name = "VDFMR";
                    break;
                case 216: this.number = 216;
                    description = "Condensation Pressure of Parcali"; unit = "Pa"; name = "CONDP";
                    break;
                case 217: this.number = 217;
                    description = "Large scale moistening rate"; unit = "kg kg-1 s-1"; name = "LRGMR";
                    break;
                case 218: this.number = 218;
                    description = "Specific humidity at top of viscous sublayer"; unit = "kg kg-1"; name = "QZ0";
                    break;
                case 219: this.number = 219;
                    description = "Maximum specific humidity at 2m"; unit = "kg kg-1"; name = "QMAX";
                    break;
                case 220: this.number = 220;
                    description = "Minimum specific humidity at 2m"; unit = "kg kg-1"; name = "QMIN";
                    break;
                case 221: this.number = 221;
                    description = "Liquid precipitation (rainfall)"; unit = "kg m-2"; name = "ARAIN";
                    break;
                case 222: this.number = 222;
                    description = "Snow temperature, depth-avg"; unit = "K"; name = "SNOWT";
                    break;
                case 223: this.number = 223;
                    description = "Total precipitation (nearest grid point)"; unit = "kg m-2"; name = "APCPN";
                    break;
                case 224: this.number = 224;
                    description = "Convective precipitation (nearest grid point)"; unit = "kg m-2"; name = "ACPCPN";
                    break;
                case 225: this.number = 225;
                    description = "Freezing Rain"; unit = "kg m-2"; name = "FRZR";
                    break;
                case 226: this.number = 226;
                    // 226 stores Numeric with a trailing space as its unit, so a comparison with
                    // the Numeric used elsewhere fails unless the text is trimmed.
                    description = "Predominant Weather"; unit = "Numeric "; name = "PWTHER";
                    break;
                case 227: this.number = 227;
                    description = "Frozen Rain"; unit = "kg m-2"; name = "FROZR";
                    break;
                // 241 and 242 stand apart after the gap that begins at 228. They are the last
                // moisture entries recognized.
                case 241: this.number = 241;
                    description = "Total Snow"; unit = "kg m-2"; name = "TSNOW";
                    break;
                case 242: this.number = 242;
                    description = "Relative Humidity with Respect to Precipitable Water"; unit = "%"; name = "RHPW";
                    break;

            }
        }

        /// <summary>
        /// Setups the temperature.
        /// </summary>
        /// <param name="number">The number.</param>
        private void setTemperature(int number)
        {
            // Called only from the triple constructor for discipline 0, category 0. It recognizes
            // the contiguous range 0 to 20, and nothing above 20. Unlike the other category
            // methods, each case writes this.number = number from the argument rather than a
            // literal. The result is the same, because the matched label equals the argument. Each
            // case also sets unit and name before description; the order of the three string
            // writes has no effect.
            switch (number)
            {
                case 0: this.number = number;
                    unit = "K";
                    name = "TMP";
                    description = "Temperature";
                    break;
                case 1: this.number = number;
                    unit = "K";
                    name = "VTMP";
                    description = "Virtual Temperature";
                    break;
                case 2: this.number = number;
                    unit = "K";
                    name = "POT";
                    description = "Potential Temperature";
                    break;
                case 3: this.number = number;
                    unit = "K";
                    name = "EPOT";
                    description = "Pseudo-Adiabatic Potential Temperature (or Equivalent Potential Temperature)";
                    break;
                case 4: this.number = number;
                    unit = "K";
                    name = "TMAX";
                    description = "Maximum Temperature*";
                    break;
                case 5: this.number = number;
                    unit = "K";
                    name = "TMIN";
                    description = "Minimum Temperature*";
                    break;
                case 6: this.number = number;
                    unit = "K";
                    name = "DPT";
                    description = "Dew Point Temperature";
                    break;
                case 7: this.number = number;
                    unit = "K";
                    name = "DEPR";
                    description = "Dew Point Depression (or Deficit)";
                    break;
                case 8: this.number = number;
                    // Lapse rate is the only entry here in K m-1. Heat-flux entries 10, 11 and 16
                    // use W m-2, coefficient entries 19 and 20 use Numeric and m2s-1, and every
                    // other entry uses K.
                    unit = "K m-1";
                    name = "LAPR";
                    description = "Lapse Rate";
                    break;
                case 9: this.number = number;
                    unit = "K";
                    name = "TMPA";
                    description = "Temperature Anomaly";
                    break;
                case 10: this.number = number;
                    unit = "W m-2";
                    name = "LHTFL";
                    description = "Latent Heat Net Flux";
                    break;
                case 11: this.number = number;
                    unit = "W m-2";
                    name = "SHTFL";
                    description = "Sensible Heat Net Flux";
                    break;
                case 12: this.number = number;
                    unit = "K";
                    name = "HEATX";
                    description = "Heat Index";
                    break;
                case 13: this.number = number;
                    unit = "K";
                    name = "WCF";
                    description = "Wind Chill Factor";
                    break;
                case 14: this.number = number;
                    unit = "K";
                    name = "MINDPD";
                    description = "Minimum Dew Point Depression*";
                    break;
                case 15: this.number = number;
                    unit = "K";
                    name = "VPTMP";
                    description = "Virtual Potential Temperature";
                    break;
                case 16: this.number = number;
                    unit = "W m-2";
                    name = "SNOHF";
                    description = "Snow Phase Change Heat Flux";
                    break;
                case 17: this.number = number;
                    unit = "K";
                    name = "SKINT";
                    description = "Skin Temperature";
                    break;
                case 18: this.number = number;
                    unit = "K";
                    name = "SNOT";
                    // 18 (SNOT, top of snow) has the same name as moisture entry 208. The two are
                    // reached through different categories and have different descriptions.
                    description = "Snow Temperature (top of snow)";
                    break;
                case 19: this.number = number;
                    unit = "Numeric";
                    name = "TTCHT";
                    description = "Turbulent Transfer Coefficient for Heat";
                    break;
                case 20: this.number = number;
                    unit = "m2s-1";
                    name = "TDCHT";
                    description = "Turbulent Diffusion Coefficient for Heat";
                    break;
            }
        }
        /// <summary>
        /// this method maps the Grib1 Table
        /// from the NCEP Grib1  Table as PDS_PARM_TABLE.  This is not an ISO or WMO standard.
        /// </summary>
        /// <param name="number">number</param> 
        private void setGrib1Parameter(int number)
        {
            // Called only from the single-code constructor. It recognizes 1 to 254, with gaps at
            // 127, 150 to 152, 188, 192, 198 and 240; 0, 255 and any value outside 1 to 254 also
            // leave the fields untouched. Units use slash notation (m/s, W/m2, kg/m2/s) instead of
            // the space-and-exponent form of the category tables. Many quantities here also appear
            // in those tables under the same name but a different number: for example, 11 is TMP
            // here and number 0 in the temperature category.
            switch (number)
            {
                // Each case stores its own label as Number. For example, code 1 gives PRES in Pa,
                // the same name and unit as mass entry 0 reached through the triple constructor.
                case 1: this.number = 1;
                    description = "Pressure";
                    unit = "Pa";
                    name = "PRES";
                    break;
                case 2: this.number = 2;
                    description = "Pressure reduced to MSL";
                    unit = "Pa";
                    name = "PRMSL";
                    break;
                case 3: this.number = 3;
                    description = "Pressure tendency";
                    unit = "Pa/s";
                    name = "PTEND";
                    break;
                case 4: this.number = 4;
                    description = "Potential vorticity";
                    unit = "K m2 kg-1 s-1";
                    // 4 and 149 both carry the name PVORT, with units K m2 kg-1 s-1 and m2/s/kg.
                    // Even within this one table, a name does not pick out a single code.
                    name = "PVORT";
                    break;
                case 5: this.number = 5;
                    description = "ICAO Standard Atmosphere Reference Height";
                    unit = "m";
                    name = "ICAHT";
                    break;
                case 6: this.number = 6;
                    description = "Geopotential";
                    unit = "m2/s2";
                    name = "GP";
                    break;
                case 7: this.number = 7;
                    description = "Geopotential height";
                    unit = "gpm";
                    name = "HGT";
                    break;
                case 8: this.number = 8;
                    description = "Geometric height";
                    unit = "m";
                    name = "DIST";
                    break;
                case 9: this.number = 9;
                    description = "Standard deviation of height";
                    unit = "m";
                    name = "HSTDV";
                    break;
                // 10 and 237 both have the description Total ozone, in Dobson and kg/m2
                // respectively, so one description maps to two codes with different units.
                case 10: this.number = 10;
                    description = "Total ozone";
                    unit = "Dobson";
                    name = "TOZNE";
                    break;
                case 11: this.number = 11;
                    description = "Temperature";
                    unit = "K";
                    name = "TMP";
                    break;
                case 12: this.number = 12;
                    description = "Virtual temperature";
                    unit = "K";
                    name = "VTMP";
                    break;
                case 13: this.number = 13;
                    description = "Potential temperature";
                    unit = "K";
                    name = "POT";
                    break;
                case 14: this.number = 14;
                    description = "Pseudo-adiabatic potential temperature or equivalent potential temperature";
                    unit = "K";
                    name = "EPOT";
                    break;
                case 15: this.number = 15;
                    description = "Maximum temperature";
                    unit = "K";
                    name = "TMAX";
                    break;
                case 16: this.number = 16;
                    description = "Minimum temperature";
                    unit = "K";
                    name = "TMIN";
                    break;
                case 17: this.number = 17;
                    description = "Dew point temperature";
                    unit = "K";
                    name = "DPT";
                    break;
                case 18: this.number = 18;
                    description = "Dew point depression (or deficit)";
                    unit = "K";
                    name = "DEPR";
                    break;
                case 19: this.number = 19;
                    description = "Lapse rate";
                    unit = "K/m";
                    name = "LAPR";
                    break;
                case 20: this.number = 20;
                    description = "Visibility";
                    unit = "m";
                    name = "VIS";
                    break;
                case 21: this.number = 21;
                    // 21 to 23 use a dash as their unit, while the wave spectra 28 to 30 just
                    // below use an empty string. Both forms mean no unit is given, and neither is
                    // null.
                    description = "Radar Spectra (1)";
                    unit = "-";
                    name = "RDSP1";
                    break;
                case 22: this.number = 22;
                    description = "Radar Spectra (2)";
                    unit = "-";
                    name = "RDSP2";
                    break;
                case 23: this.number = 23;
                    description = "Radar Spectra (3)";
                    unit = "-";
                    name = "RDSP3";
                    break;
                case 24: this.number = 24;
                    description = "Parcel lifted index (to 500 hPa)";
                    unit = "K";
                    name = "PLI";
                    break;
                case 25: this.number = 25;
                    description = "Temperature anomaly";
                    unit = "K";
                    name = "TMPA";
                    break;
                case 26: this.number = 26;
                    description = "Pressure anomaly";
                    unit = "Pa";
                    name = "PRESA";
                    break;
                case 27: this.number = 27;
                    description = "Geopotential height anomaly";
                    unit = "gpm";
                    name = "GPA";
                    break;
                // 28 to 30 store an empty unit, not the dash used by the wave category table for
                // the same three spectra. An empty Unit is therefore a recognized entry, distinct
                // from a missed lookup, which leaves Unit null.
                case 28: this.number = 28;
                    description = "Wave Spectra (1)";
                    unit = "";
                    name = "WVSP1";
                    break;
                case 29: this.number = 29;
                    description = "Wave Spectra (2)";
                    unit = "";
                    name = "WVSP2";
                    break;
                case 30: this.number = 30;
                    description = "Wave Spectra (3)";
                    unit = "";
                    name = "WVSP3";
                    break;
                // 31 writes deg true, while 47, 101, 104, 107 and 109 write Degree true with a
                // capital D. Direction units vary in spelling even within this table.
                case 31: this.number = 31;
                    description = "Wind direction (from which blowing)";
                    unit = "deg true";
                    name = "WDIR";
                    break;
                case 32: this.number = 32;
                    description = "Wind speed";
                    unit = "m/s";
                    name = "WIND";
                    break;
                case 33: this.number = 33;
                    description = "u-component of wind";
                    unit = "m/s";
                    name = "UGRD";
                    break;
                case 34: this.number = 34;
                    description = "v-component of wind";
                    unit = "m/s";
                    name = "VGRD";
                    break;
                case 35: this.number = 35;
                    description = "Stream function";
                    unit = "m2/s";
                    name = "STRM";
                    break;
                case 36: this.number = 36;
                    description = "Velocity potential";
                    unit = "m2/s";
                    name = "VPOT";
                    break;
                case 37: this.number = 37;
                    description = "Montgomery stream function";
                    unit = "m2/s2";
                    name = "MNTSF";
                    break;
                case 38: this.number = 38;
                    description = "Sigma coordinate vertical velocity";
                    unit = "/s";
                    name = "SGCVV";
                    break;
                case 39: this.number = 39;
                    description = "Vertical velocity (pressure)";
                    unit = "Pa/s";
                    name = "VVEL";
                    break;
                case 40: this.number = 40;
                    description = "Vertical velocity (geometric)";
                    unit = "m/s";
                    name = "DZDT";
                    break;
                case 41: this.number = 41;
                    description = "Absolute vorticity";
                    unit = "/s";
                    name = "ABSV";
                    break;
                case 42: this.number = 42;
                    description = "Absolute divergence";
                    unit = "/s";
                    name = "ABSD";
                    break;
                case 43: this.number = 43;
                    description = "Relative vorticity";
                    unit = "/s";
                    name = "RELV";
                    break;
                case 44: this.number = 44;
                    description = "Relative divergence";
                    unit = "/s";
                    name = "RELD";
                    break;
                case 45: this.number = 45;
                    description = "Vertical u-component shear";
                    unit = "/s";
                    name = "VUCSH";
                    break;
                case 46: this.number = 46;
                    description = "Vertical v-component shear";
                    unit = "/s";
                    name = "VVCSH";
                    break;
                case 47: this.number = 47;
                    description = "Direction of current";
                    unit = "Degree true";
                    name = "DIRC";
                    break;
                case 48: this.number = 48;
                    description = "Speed of current";
                    unit = "m/s";
                    name = "SPC";
                    break;
                case 49: this.number = 49;
                    description = "u-component of current";
                    unit = "m/s";
                    name = "UOGRD";
                    break;
                case 50: this.number = 50;
                    description = "v-component of current";
                    unit = "m/s";
                    name = "VOGRD";
                    break;
                case 51: this.number = 51;
                    description = "Specific humidity";
                    unit = "kg/kg";
                    name = "SPFH";
                    break;
                case 52: this.number = 52;
                    description = "Relative humidity";
                    unit = "%";
                    name = "RH";
                    break;
                case 53: this.number = 53;
                    description = "Humidity mixing ratio";
                    unit = "kg/kg";
                    name = "MIXR";
                    break;
                case 54: this.number = 54;
                    description = "Precipitable water";
                    unit = "kg/m2";
                    name = "PWAT";
                    break;
                case 55: this.number = 55;
                    description = "Vapor pressure";
                    unit = "Pa";
                    name = "VAPP";
                    break;
                case 56: this.number = 56;
                    description = "Saturation deficit";
                    unit = "Pa";
                    name = "SATD";
                    break;
                case 57: this.number = 57;
                    description = "Evaporation";
                    unit = "kg/m2";
                    name = "EVP";
                    break;
                case 58: this.number = 58;
                    description = "Cloud Ice";
                    unit = "kg/m2";
                    name = "CICE";
                    break;
                case 59: this.number = 59;
                    description = "Precipitation rate";
                    unit = "kg/m2/s";
                    name = "PRATE";
                    break;
                case 60: this.number = 60;
                    description = "Thunderstorm probability";
                    unit = "%";
                    name = "TSTM";
                    break;
                case 61: this.number = 61;
                    description = "Total precipitation";
                    unit = "kg/m2";
                    name = "APCP";
                    break;
                case 62: this.number = 62;
                    description = "Large scale precipitation (non-conv.)";
                    unit = "kg/m2";
                    name = "NCPCP";
                    break;
                case 63: this.number = 63;
                    description = "Convective precipitation";
                    unit = "kg/m2";
                    name = "ACPCP";
                    break;
                case 64: this.number = 64;
                    description = "Snowfall rate water equivalent";
                    unit = "kg/m2/s";
                    name = "SRWEQ";
                    break;
                case 65: this.number = 65;
                    // Some descriptions here are abbreviated (equiv., accum., non-conv.) where the
                    // category tables spell the words out. Matching descriptions across the two
                    // construction paths needs more than a case-insensitive compare.
                    description = "Water equiv. of accum. snow depth";
                    unit = "kg/m2";
                    name = "WEASD";
                    break;
                case 66: this.number = 66;
                    description = "Snow depth";
                    unit = "m";
                    name = "SNOD";
                    break;
                case 67: this.number = 67;
                    description = "Mixed layer depth";
                    unit = "m";
                    name = "MIXHT";
                    break;
                case 68: this.number = 68;
                    description = "Transient thermocline depth";
                    unit = "m";
                    name = "TTHDP";
                    break;
                case 69: this.number = 69;
                    description = "Main thermocline depth";
                    unit = "m";
                    name = "MTHD";
                    break;
                case 70: this.number = 70;
                    description = "Main thermocline anomaly";
                    unit = "m";
                    name = "MTHA";
                    break;
                case 71: this.number = 71;
                    description = "Total cloud cover";
                    unit = "%";
                    name = "TCDC";
                    break;
                case 72: this.number = 72;
                    description = "Convective cloud cover";
                    unit = "%";
                    name = "CDCON";
                    break;
                case 73: this.number = 73;
                    description = "Low cloud cover";
                    unit = "%";
                    name = "LCDC";
                    break;
                case 74: this.number = 74;
                    description = "Medium cloud cover";
                    unit = "%";
                    name = "MCDC";
                    break;
                case 75: this.number = 75;
                    description = "High cloud cover";
                    unit = "%";
                    name = "HCDC";
                    break;
                case 76: this.number = 76;
                    description = "Cloud water";
                    unit = "kg/m2";
                    name = "CWAT";
                    break;
                case 77: this.number = 77;
                    description = "Best lifted index (to 500 hPa)";
                    unit = "K";
                    name = "BLI";
                    break;
                case 78: this.number = 78;
                    description = "Convective snow";
                    unit = "kg/m2";
                    name = "SNOC";
                    break;
                case 79: this.number = 79;
                    description = "Large scale snow";
                    unit = "kg/m2";
                    name = "SNOL";
                    break;
                // 80, 82 and 91 to 98 carry surface and ice quantities that the discipline 10
                // tables list under small numbers. For example, 91 ICEC corresponds by name to ice
                // entry 0, and 80 WTMP to surface-properties entry 0.
                case 80: this.number = 80;
                    description = "Water Temperature";
                    unit = "K";
                    name = "WTMP";
                    break;
                case 81: this.number = 81;
                    // 81 and 91 state their yes/no encoding (land=1, sea=0 and ice=1, no ice=0)
                    // only in the description text, with unit proportion; nothing here enforces
                    // the 0 to 1 range.
                    description = "Land cover (land=1, sea=0) (see note)";
                    unit = "proportion";
                    name = "LAND";
                    break;
                case 82: this.number = 82;
                    description = "Deviation of sea level from mean";
                    unit = "m";
                    name = "DSLM";
                    break;
                case 83: this.number = 83;
                    description = "Surface roughness";
                    unit = "m";
                    name = "SFCR";
                    break;
                case 84: this.number = 84;
                    description = "Albedo";
                    unit = "%";
                    name = "ALBDO";
                    break;
                case 85: this.number = 85;
                    description = "Soil temperature";
                    unit = "K";
                    name = "TSOIL";
                    break;
                case 86: this.number = 86;
                    description = "Soil moisture content";
                    unit = "kg/m2";
                    name = "SOILM";
                    break;
                case 87: this.number = 87;
                    description = "Vegetation";
                    unit = "%";
                    name = "VEG";
                    break;
                case 88: this.number = 88;
                    description = "Salinity";
                    unit = "kg/kg";
                    name = "SALTY";
                    break;
                case 89: this.number = 89;
                    description = "Density";
                    unit = "kg/m3";
                    name = "DEN";
                    break;
                case 90: this.number = 90;
                    description = "Water runoff";
                    unit = "kg/m2";
                    name = "WATR";
                    break;
                case 91: this.number = 91;
                    description = "Ice cover (ice=1, no ice=0) (See Note)";
                    unit = "proportion";
                    name = "ICEC";
                    break;
                case 92: this.number = 92;
                    description = "Ice thickness";
                    unit = "m";
                    name = "ICETK";
                    break;
                case 93: this.number = 93;
                    description = "Direction of ice drift";
                    unit = "deg true";
                    name = "DICED";
                    break;
                case 94: this.number = 94;
                    description = "Speed of ice drift";
                    unit = "m/s";
                    name = "SICED";
                    break;
                case 95: this.number = 95;
                    description = "u-component of ice drift";
                    unit = "m/s";
                    name = "UICE";
                    break;
                case 96: this.number = 96;
                    description = "v-component of ice drift";
                    unit = "m/s";
                    name = "VICE";
                    break;
                case 97: this.number = 97;
                    description = "Ice growth rate";
                    unit = "m/s";
                    name = "ICEG";
                    break;
                case 98: this.number = 98;
                    description = "Ice divergence";
                    unit = "m/s";
                    name = "ICED";
                    break;
                case 99: this.number = 99;
                    description = "Snow melt";
                    unit = "kg/m2";
                    name = "SNOM";
                    break;
                case 100: this.number = 100;
                    description = "Significant height of combined wind waves and swell";
                    unit = "m";
                    name = "HTSGW";
                    break;
                case 101: this.number = 101;
                    description = "Direction of wind waves (from which)";
                    unit = "Degree true";
                    name = "WVDIR";
                    break;
                case 102: this.number = 102;
                    description = "Significant height of wind waves";
                    unit = "m";
                    name = "WVHGT";
                    break;
                case 103: this.number = 103;
                    description = "Mean period of wind waves";
                    unit = "s";
                    name = "WVPER";
                    break;
                case 104: this.number = 104;
                    description = "Direction of swell waves";
                    unit = "Degree true";
                    name = "SWDIR";
                    break;
                case 105: this.number = 105;
                    description = "Significant height of swell waves";
                    unit = "m";
                    name = "SWELL";
                    break;
                case 106: this.number = 106;
                    description = "Mean period of swell waves";
                    unit = "s";
                    name = "SWPER";
                    break;
                case 107: this.number = 107;
                    description = "Primary wave direction";
                    unit = "Degree true";
                    name = "DIRPW";
                    break;
                case 108: this.number = 108;
                    description = "Primary wave mean period";
                    unit = "s";
                    name = "PERPW";
                    break;
                case 109: this.number = 109;
                    description = "Secondary wave direction";
                    unit = "Degree true";
                    name = "DIRSW";
                    break;
                case 110: this.number = 110;
                    description = "Secondary wave mean period";
                    unit = "s";
                    name = "PERSW";
                    break;
                case 111: this.number = 111;
                    description = "Net short-wave radiation flux (surface)";
                    unit = "W/m2";
                    name = "NSWRS";
                    break;
                case 112: this.number = 112;
                    description = "Net long wave radiation flux (surface)";
                    unit = "W/m2";
                    name = "NLWRS";
                    break;
                // 113 to 117 and 121 to 125 store units with a trailing space, W/m2 or N/m2
                // followed by a blank, while 111 and 112 have none. Code that compares Unit
                // against W/m2 must trim first.
                case 113: this.number = 113;
                    description = "Net short-wave radiation flux (top of atmosphere)";
                    unit = "W/m2 ";
                    name = "NSWRT";
                    break;
                case 114: this.number = 114;
                    description = "Net long wave radiation flux (top of atmosphere)";
                    unit = "W/m2 ";
                    name = "NLWRT";
                    break;
                case 115: this.number = 115;
                    description = "Long wave radiation flux";
                    unit = "W/m2 ";
                    name = "LWAVR";
                    break;
                case 116: this.number = 116;
                    description = "Short wave radiation flux";
                    unit = "W/m2 ";
                    name = "SWAVR";
                    break;
                case 117: this.number = 117;
                    description = "Global radiation flux";
                    unit = "W/m2 ";
                    name = "GRAD";
                    break;
                case 118: this.number = 118;
                    description = "Brightness temperature";
                    unit = "K";
                    name = "BRTMP";
                    break;
                case 119: this.number = 119;
                    description = "Radiance (with respect to wave number)";
                    unit = "W/m/sr";
                    name = "LWRAD";
                    break;
                case 120: this.number = 120;
                    description = "Radiance (with respect to wave length)";
                    unit = "W/m3/sr";
                    name = "SWRAD";
                    break;
                case 121: this.number = 121;
                    description = "Latent heat net flux";
                    unit = "W/m2 ";
                    name = "LHTFL";
                    break;
                case 122: this.number = 122;
                    description = "Sensible heat net flux";
                    unit = "W/m2 ";
                    name = "SHTFL";
                    break;
                case 123: this.number = 123;
                    description = "Boundary layer dissipation";
                    unit = "W/m2 ";
                    name = "BLYDP";
                    break;
                case 124: this.number = 124;
                    description = "Momentum flux, u component";
                    unit = "N/m2 ";
                    name = "UFLX";
                    break;
                case 125: this.number = 125;
                    description = "Momentum flux, v component";
                    unit = "N/m2 ";
                    name = "VFLX";
                    break;
                case 126: this.number = 126;
                    description = "Wind mixing energy";
                    unit = "J";
                    name = "WMIXE";
                    break;
                // 127 has no case, so new Parameter(127) leaves Number 0 and null strings. 128 to
                // 130 are three mean-sea-level pressure reductions that differ only in the method
                // named in the description and in the name; all use Pa.
                case 128: this.number = 128;
                    description = "Mean Sea Level Pressure (Standard Atmosphere Reduction)";
                    unit = "Pa";
                    name = "MSLSA";
                    break;
                case 129: this.number = 129;
                    description = "Mean Sea Level Pressure (MAPS System Reduction)";
                    unit = "Pa";
                    name = "MSLMA";
                    break;
                case 130: this.number = 130;
                    description = "Mean Sea Level Pressure (NAM Model Reduction)";
                    unit = "Pa";
                    name = "MSLET";
                    break;
                case 131: this.number = 131;
                    description = "Surface lifted index";
                    unit = "K";
                    name = "LFTX";
                    break;
                case 132: this.number = 132;
                    description = "Best (4 layer) lifted index";
                    unit = "K";
                    name = "4LFTX";
                    break;
                // 134 (SX) uses K here, while setCAPE number 5 stores the same name with unit
                // Numeric. The unit for one name depends on the table that produced it.
                case 133: this.number = 133;
                    description = "K index";
                    unit = "K";
                    name = "KX";
                    break;
                case 134: this.number = 134;
                    description = "Sweat index";
                    unit = "K";
                    name = "SX";
                    break;
                case 135: this.number = 135;
                    description = "Horizontal moisture divergence";
                    unit = "kg/kg/s";
                    name = "MCONV";
                    break;
                case 136: this.number = 136;
                    description = "Vertical speed shear";
                    unit = "1/s";
                    name = "VWSH";
                    break;
                case 137: this.number = 137;
                    description = "3-hr pressure tendency Std. Atmos. Reduction";
                    unit = "Pa/s";
                    name = "TSLSA";
                    break;
                case 138: this.number = 138;
                    description = "Brunt-Vaisala frequency (squared)";
                    unit = "1/s2";
                    name = "BVF2";
                    break;
                case 139: this.number = 139;
                    description = "Potential vorticity (density weighted)";
                    unit = "1/s/m";
                    name = "PVMW";
                    break;
                case 140: this.number = 140;
                    // 140 to 143 state their 1-or-0 encoding in the description and use non-dim.
                    // The category tables give the same names CRAIN, CFRZR, CICEP and CSNOW a
                    // code-table reference instead.
                    description = "Categorical rain (yes=1; no=0)";
                    unit = "non-dim";
                    name = "CRAIN";
                    break;
                case 141: this.number = 141;
                    description = "Categorical freezing rain (yes=1; no=0)";
                    unit = "non-dim";
                    name = "CFRZR";
                    break;
                case 142: this.number = 142;
                    description = "Categorical ice pellets (yes=1; no=0)";
                    unit = "non-dim";
                    name = "CICEP";
                    break;
                case 143: this.number = 143;
                    description = "Categorical snow (yes=1; no=0)";
                    unit = "non-dim";
                    name = "CSNOW";
                    break;
                case 144: this.number = 144;
                    description = "Volumetric soil moisture content";
                    unit = "fraction";
                    name = "SOILW";
                    break;
                case 145: this.number = 145;
                    description = "Potential evaporation rate";
                    unit = "W/m2";
                    name = "PEVPR";
                    break;
                case 146: this.number = 146;
                    description = "Cloud work function";
                    unit = "J/kg";
                    name = "CWORK";
                    break;
                case 147: this.number = 147;
                    description = "Zonal flux of gravity wave stress";
                    unit = "N/m2";
                    name = "UGWD";
                    break;
                case 148: this.number = 148;
                    description = "Meridional flux of gravity wave stress";
                    unit = "N/m2";
                    name = "VGWD";
                    break;
                case 149: this.number = 149;
                    description = "Potential vorticity";
                    unit = "m2/s/kg";
                    name = "PVORT";
                    break;
                // Codes 150 to 152 have no case, and the run resumes at 153. new Parameter(151)
                // therefore gives Number 0 with null strings.
                case 153: this.number = 153;
                    description = "Cloud Mixing Ratio";
                    unit = "kg/kg";
                    name = "CLWMR";
                    break;
                case 154: this.number = 154;
                    description = "Ozone mixing ratio";
                    unit = "kg/kg";
                    name = "O3MR";
                    break;
                case 155: this.number = 155;
                    description = "Ground Heat Flux";
                    unit = "W/m2";
                    name = "GFLUX";
                    break;
                case 156: this.number = 156;
                    description = "Convective inhibition";
                    unit = "J/kg";
                    name = "CIN";
                    break;
                case 157: this.number = 157;
                    description = "Convective Available Potential Energy";
                    unit = "J/kg";
                    name = "CAPE";
                    break;
                case 158: this.number = 158;
                    description = "Turbulent Kinetic Energy";
                    unit = "J/kg";
                    name = "TKE";
                    break;
                case 159: this.number = 159;
                    description = "Condensation pressure of parcel lifted from indicated surface";
                    unit = "Pa";
                    name = "CONDP";
                    break;
                case 160: this.number = 160;
                    description = "Clear Sky Upward Solar Flux";
                    unit = "W/m2";
                    name = "CSUSF";
                    break;
                case 161: this.number = 161;
                    description = "Clear Sky Downward Solar Flux";
                    unit = "W/m2";
                    name = "CSDSF";
                    break;
                case 162: this.number = 162;
                    description = "Clear Sky upward long wave flux";
                    unit = "W/m2";
                    name = "CSULF";
                    break;
                case 163: this.number = 163;
                    description = "Clear Sky downward long wave flux";
                    unit = "W/m2";
                    name = "CSDLF";
                    break;
                case 164: this.number = 164;
                    description = "Cloud forcing net solar flux";
                    unit = "W/m2";
                    name = "CFNSF";
                    break;
                case 165: this.number = 165;
                    description = "Cloud forcing net long wave flux";
                    unit = "W/m2";
                    name = "CFNLF";
                    break;
                case 166: this.number = 166;
                    description = "Visible beam downward solar flux";
                    unit = "W/m2";
                    name = "VBDSF";
                    break;
                case 167: this.number = 167;
                    description = "Visible diffuse downward solar flux";
                    unit = "W/m2";
                    name = "VDDSF";
                    break;
                case 168: this.number = 168;
                    description = "Near IR beam downward solar flux";
                    unit = "W/m2";
                    name = "NBDSF";
                    break;
                case 169: this.number = 169;
                    description = "Near IR diffuse downward solar flux";
                    unit = "W/m2";
                    name = "NDDSF";
                    break;
                case 170: this.number = 170;
                    description = "Rain water mixing ratio";
                    unit = "kg/kg";
                    name = "RWMR";
                    break;
                case 171: this.number = 171;
                    description = "Snow mixing ratio";
                    unit = "kg/kg";
                    name = "SNMR";
                    break;
                case 172: this.number = 172;
                    description = "Momentum flux";
                    unit = "N/m2";
                    name = "MFLX";
                    break;
                case 173: this.number = 173;
                    description = "Mass point model surface";
                    unit = "non-dim";
                    name = "LMH";
                    break;
                case 174: this.number = 174;
                    description = "Velocity point model surface";
                    unit = "non-dim";
                    name = "LMV";
                    break;
                case 175: this.number = 175;
                    description = "Model layer number (from bottom up)";
                    unit = "non-dim";
                    name = "MLYNO";
                    break;
                // 176 and 177 describe coordinates whose ranges, -90 to +90 and 0 to 360, appear
                // only in the description text. Nothing in this class checks values against them.
                case 176: this.number = 176;
                    description = "latitude (-90 to +90)";
                    unit = "deg";
                    name = "NLAT";
                    break;
                case 177: this.number = 177;
                    description = "east longitude (0-360)";
                    unit = "deg";
                    name = "ELON";
                    break;
                case 178: this.number = 178;
                    description = "Ice mixing ratio";
                    unit = "kg/kg";
                    name = "ICMR";
                    break;
                case 179: this.number = 179;
                    description = "Graupel mixing ratio";
                    unit = "kg/kg";
                    name = "GRMR";
                    break;
                case 180: this.number = 180;
                    description = "Surface wind gust";
                    unit = "m/s";
                    name = "GUST";
                    break;
                case 181: this.number = 181;
                    description = "x-gradient of log pressure";
                    unit = "1/m";
                    name = "LPSX";
                    break;
                case 182: this.number = 182;
                    description = "y-gradient of log pressure";
                    unit = "1/m";
                    name = "LPSY";
                    break;
                case 183: this.number = 183;
                    description = "x-gradient of height";
                    unit = "m/m";
                    name = "HGTX";
                    break;
                case 184: this.number = 184;
                    description = "y-gradient of height";
                    unit = "m/m";
                    name = "HGTY";
                    break;
                case 185: this.number = 185;
                    description = "Turbulence Potential Forecast Index";
                    unit = "non-dim";
                    name = "TPFI";
                    break;
                case 186: this.number = 186;
                    description = "Total Icing Potential Diagnostic";
                    unit = "non-dim";
                    name = "TIPD";
                    break;
                case 187: this.number = 187;
                    description = "Lightning";
                    unit = "non-dim";
                    name = "LTNG";
                    break;
                // 188 has no case, and neither do 192 and 198 further down, so each of those codes
                // gives Number 0 and null strings.
                case 189: this.number = 189;
                    description = "Virtual potential temperature";
                    unit = "K";
                    name = "VPTMP";
                    break;
                case 190: this.number = 190;
                    description = "Storm relative helicity";
                    unit = "m2/s2";
                    name = "HLCY";
                    break;
                case 191: this.number = 191;
                    description = "Probability from ensemble";
                    unit = "numeric";
                    name = "PROB";
                    break;
                // 193 to 195 are probabilities in %, and 194 uses the name CPOFP, which moisture
                // entry 39 also uses.
                case 193: this.number = 193;
                    description = "Probability of precipitation";
                    unit = "%";
                    name = "POP";
                    break;
                case 194: this.number = 194;
                    description = "Percent of frozen precipitation";
                    unit = "%";
                    name = "CPOFP";
                    break;
                case 195: this.number = 195;
                    description = "Probability of freezing precipitation";
                    unit = "%";
                    name = "CPOZP";
                    break;
                case 196: this.number = 196;
                    description = "u-component of storm motion";
                    unit = "m/s";
                    name = "USTM";
                    break;
                case 197: this.number = 197;
                    description = "v-component of storm motion";
                    unit = "m/s";
                    name = "VSTM";
                    break;
                case 199: this.number = 199;
                    description = "Direct evaporation from bare soil";
                    unit = "W/m2";
                    name = "EVBS";
                    break;
                case 200: this.number = 200;
                    description = "Canopy water evaporation";
                    unit = "W/m2";
                    name = "EVCW";
                    break;
                case 201: this.number = 201;
                    description = "Ice-free water surface";
                    unit = "%";
                    name = "ICWAT";
                    break;
                case 202: this.number = 202;
                    description = "Convective weather detection index";
                    unit = "non-dim";
                    name = "CWDI";
                    break;
                case 203: this.number = 203;
                    description = "VAFTAD";
                    unit = "log10(kg/m3)";
                    name = "VAFTD";
                    break;
                case 204: this.number = 204;
                    description = "downward short wave rad. flux";
                    unit = "W/m2";
                    name = "DSWRF";
                    break;
                case 205: this.number = 205;
                    description = "downward long wave rad. flux";
                    unit = "W/m2";
                    name = "DLWRF";
                    break;
                case 206: this.number = 206;
                    description = "Ultra violet index (1 hour integration centered at solar noon)";
                    unit = "W/m2";
                    name = "UVI";
                    break;
                case 207: this.number = 207;
                    description = "Moisture availability";
                    unit = "%";
                    name = "MSTAV";
                    break;
                case 208: this.number = 208;
                    description = "Exchange coefficient";
                    // 208 writes its unit as a product of two bracketed units, (kg/m3)(m/s). Code
                    // that splits units on slashes or spaces must allow for brackets.
                    unit = "(kg/m3)(m/s)";
                    name = "SFEXC";
                    break;
                case 209: this.number = 209;
                    description = "No. of mixed layers next to surface";
                    unit = "integer";
                    name = "MIXLY";
                    break;
                case 210: this.number = 210;
                    description = "Transpiration";
                    unit = "W/m2";
                    name = "TRANS";
                    break;
                case 211: this.number = 211;
                    description = "upward short wave rad. flux";
                    unit = "W/m2";
                    name = "USWRF";
                    break;
                case 212: this.number = 212;
                    description = "upward long wave rad. flux";
                    unit = "W/m2";
                    name = "ULWRF";
                    break;
                case 213: this.number = 213;
                    description = "Amount of non-convective cloud";
                    unit = "%";
                    name = "CDLYR";
                    break;
                case 214: this.number = 214;
                    description = "Convective Precipitation rate";
                    unit = "kg/m2/s";
                    name = "CPRAT";
                    break;
                case 215: this.number = 215;
                    description = "Temperature tendency by all physics";
                    unit = "K/s";
                    name = "TTDIA";
                    break;
                case 216: this.number = 216;
                    description = "Temperature tendency by all radiation";
                    unit = "K/s";
                    name = "TTRAD";
                    break;
                case 217: this.number = 217;
                    description = "Temperature tendency by non-radiation physics";
                    unit = "K/s";
                    name = "TTPHY";
                    break;
                case 218: this.number = 218;
                    description = "Precipitation index(0.0-1.00) (see note)";
                    unit = "fraction";
                    name = "PREIX";
                    break;
                case 219: this.number = 219;
                    description = "Std. dev. of IR T over 1x1 deg area";
                    unit = "K";
                    name = "TSD1D";
                    break;
                case 220: this.number = 220;
                    description = "Natural log of surface pressure";
                    // 220 stores ln(kPa) without the space used by mass entry 206, so the
                    // natural-log meaning is the same while the strings differ by one character.
                    // exp(value) * 1000 gives Pa.
                    unit = "ln(kPa)";
                    name = "NLGSP";
                    break;
                case 221: this.number = 221;
                    description = "Planetary boundary layer height";
                    unit = "m";
                    name = "HPBL";
                    break;
                case 222: this.number = 222;
                    description = "5-wave geopotential height";
                    unit = "gpm";
                    name = "5WAVH";
                    break;
                case 223: this.number = 223;
                    description = "Plant canopy surface water";
                    unit = "kg/m2";
                    name = "CNWAT";
                    break;
                case 224: this.number = 224;
                    description = "Soil type (as in Zobler)";
                    // 224 and 225 give their unit as an integer range, 0-9 and 0-13. A value under
                    // these codes is a class index, and its allowed range exists only in this
                    // string.
                    unit = "Integer (0-9)";
                    name = "SOTYP";
                    break;
                case 225: this.number = 225;
                    description = "Vegitation type (as in SiB)";
                    unit = "Integer (0-13)";
                    name = "VGTYP";
                    break;
                case 226: this.number = 226;
                    description = "Blackadar's mixing length scale";
                    unit = "m";
                    name = "BMIXL";
                    break;
                case 227: this.number = 227;
                    description = "Asymptotic mixing length scale";
                    unit = "m";
                    name = "AMIXL";
                    break;
                case 228: this.number = 228;
                    description = "Potential evaporation";
                    unit = "kg/m2";
                    name = "PEVAP";
                    break;
                case 229: this.number = 229;
                    description = "Snow phase-change heat flux";
                    unit = "W/m2";
                    name = "SNOHF";
                    break;
                case 230: this.number = 230;
                    description = "5-wave geopotential height anomaly";
                    unit = "gpm";
                    name = "5WAVA";
                    break;
                case 231: this.number = 231;
                    description = "Convective cloud mass flux";
                    unit = "Pa/s";
                    name = "MFLUX";
                    break;
                case 232: this.number = 232;
                    description = "Downward total radiation flux";
                    unit = "W/m2";
                    name = "DTRF";
                    break;
                case 233: this.number = 233;
                    description = "Upward total radiation flux";
                    unit = "W/m2";
                    name = "UTRF";
                    break;
                case 234: this.number = 234;
                    description = "Baseflow-groundwater runoff";
                    unit = "kg/m2";
                    name = "BGRUN";
                    break;
                case 235: this.number = 235;
                    description = "Storm surface runoff";
                    unit = "kg/m2";
                    name = "SSRUN";
                    break;
                case 236: this.number = 236;
                    description = "Supercooled Large Droplet (SLD) Icing Potential Diagnostic";
                    unit = "Numeric";
                    name = "SIPD";
                    break;
                case 237: this.number = 237;
                    description = "Total ozone";
                    unit = "kg/m2";
                    name = "03TOT";
                    break;
                case 238: this.number = 238;
                    description = "Snow cover";
                    unit = "percent";
                    name = "SNOWC";
                    break;
                case 239: this.number = 239;
                    description = "Snow temperature";
                    unit = "K";
                    name = "SNO T";
                    break;
                // 240 is not listed, and 241 to 254 follow without gaps up to the last recognized
                // code.
                case 241: this.number = 241;
                    description = "Large scale condensate heat rate";
                    unit = "K/s";
                    name = "LRGHR";
                    break;
                case 242: this.number = 242;
                    description = "Deep convective heating rate";
                    unit = "K/s";
                    name = "CNVHR";
                    break;
                case 243: this.number = 243;
                    description = "Deep convective moistening rate";
                    unit = "kg/kg/s";
                    name = "CNVMR";
                    break;
                case 244: this.number = 244;
                    description = "Shallow convective heating rate";
                    unit = "K/s";
                    name = "SHAHR";
                    break;
                case 245: this.number = 245;
                    description = "Shallow convective moistening rate";
                    unit = "kg/kg/s";
                    name = "SHAMR";
                    break;
                case 246: this.number = 246;
                    description = "Vertical diffusion heating rate";
                    unit = "K/s";
                    name = "VDFHR";
                    break;
                case 247: this.number = 247;
                    description = "Vertical diffusion zonal acceleration";
                    unit = "m/s2";
                    name = "VDFUA";
                    break;
                case 248: this.number = 248;
                    description = "Vertical diffusion meridional acceleration";
                    unit = "m/s2";
                    name = "VDFVA";
                    break;
                case 249: this.number = 249;
                    description = "Vertical diffusion moistening rate";
                    unit = "kg/kg/s";
                    name = "VDFMR";
                    break;
                case 250: this.number = 250;
                    description = "Solar radiative heating rate";
                    unit = "K/s";
                    name = "SWHR";
                    break;
                case 251: this.number = 251;
                    description = "Long wave radiative heating rate";
                    unit = "K/s";
                    name = "LWHR";
                    break;
                case 252: this.number = 252;
                    description = "Drag coefficient";
                    unit = "non-dim";
                    name = "CD";
                    break;
                case 253: this.number = 253;
                    description = "Friction velocity";
                    unit = "m/s";
                    name = "FRICV";
                    break;
                // 254 is the highest code this table recognizes. Codes of 255 and above fall
                // through like any other unmatched value and leave the fields at their defaults.
                case 254: this.number = 254;
                    description = "Richardson number";
                    unit = "non-dim";
                    name = "RI";
                    break;
            }
        }

    }
}
