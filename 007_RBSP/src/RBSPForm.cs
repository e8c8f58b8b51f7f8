/*
 * Data holders for waypoints and for tables, polars and curves; the last three are DataTables
 * tagged with a type value that is set in the constructor and only readable afterwards.
 */
namespace RBSP
{
    public class BSWaypoint
    {
        public string Name { get; set; }
        public TRBSPWayPointState State { get; set; }
        public double Lat { get; set; }
        public double Lon { get; set; }

        /// <summary>
        /// All four values are stored unchecked and stay settable, so Lat and Lon may later hold
        /// any double.
        /// </summary>
        public BSWaypoint(string Name, TRBSPWayPointState State, double Lat, double Lon)
        {
            this.Name = Name;
            this.State = State;
            this.Lat = Lat;
            this.Lon = Lon;
        }
    }

    public class BSTable : System.Data.DataTable
    {
        private TRBSPTableType _type;

        /// <summary>
        /// The name goes to DataTable.TableName, and no columns are created here.
        /// </summary>
        public BSTable(string name, TRBSPTableType type)
        {
            this.TableName = name;
            this._type = type;
        }

        public TRBSPTableType TableType
        {
            get { return _type; }
        }
    }

    public class BSPolar : System.Data.DataTable
    {
        private TRBSPPolarType _type;

        public BSPolar(string name, TRBSPPolarType type)
        {
            this.TableName = name;
            this._type = type;
        }

        public TRBSPPolarType TableType
        {
            get { return _type; }
        }

        /// <summary>
        /// These column indexes are not checked against the table's columns and stay zero until
        /// set.
        /// </summary>
        public int UpWindTargetColumn { get; set; }
        public int DownWindTargetColumn { get; set; }
    }

    public class BSCurve : System.Data.DataTable
    {
        private TRBSPCurveType _type;

        public BSCurve(string name, TRBSPCurveType type)
        {
            this.TableName = name;
            this._type = type;
        }

        public TRBSPCurveType TableType
        {
            get { return _type; }
        }
    }
}
