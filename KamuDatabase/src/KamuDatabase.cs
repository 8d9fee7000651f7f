/*
 * Converts raw database cell values into .NET types and turns SQL query results into typed lists
 * of domain objects. ListHelper passes its connection info to a TableHelper, which runs each SQL
 * string into a DataTable, and an ObjectHelper then maps that table into a list or dictionary.
 * Every method of DBConvert and ListHelper catches all exceptions and returns a default or an
 * empty result, so a caller cannot tell a failed query from one that found nothing. The two-query
 * parcel overload also adds numeric sort columns and reorders rows before mapping.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Linq.Expressions;

namespace KamuDatabase 
{
    /// <summary>
    /// Holds no state and has only an empty constructor.
    /// </summary>
    public class Database
    {
        public Database()
        {
        }
    }

#region DBConvert

    /// <summary>
    /// Each converter returns the type's default when the input is null, DBNull, or cannot be
    /// converted. For example, ToInteger("abc") throws a FormatException inside, which is caught,
    /// so it returns 0. ToInteger(3.7) returns 4, because Convert.ToInt32 rounds to the nearest
    /// whole number and does not truncate.
    /// </summary>
    public class DBConvert
	{	
		/// <summary>
		/// Null and DBNull both give an empty string, so callers cannot tell a missing value from a
		/// stored empty text.
		/// </summary>
		public string ToString(object Row)
		{
			string Value = String.Empty;
			
			try
			{
				if(Row != null)
				{
					// DBNull.Value is a single shared instance, so this reference comparison
					// reliably detects database nulls.
					if(Row != DBNull.Value)	Value = Convert.ToString(Row);
				}
			}
			catch(Exception )
			{	
			}
			
			return Value;		
		}	
		
		/// <summary>
		/// Wraps the value's text in braces, so a value whose text is "abc" becomes "{abc}". Null
		/// or DBNull gives an empty string with no braces.
		/// </summary>
		public string ToGlobalIDString(object Row)
		{
			string Value = String.Empty;
			
			try
			{
				if(Row != null)
				{
					if(Row != DBNull.Value)	Value = "{" + Row.ToString() + "}";
				}
			}
			catch(Exception )
			{	
			}
			
			return Value;		
		}
				
		/// <summary>
		/// A string input is parsed with the current culture's decimal separator, so the same text
		/// can give 0 on a machine with a different culture.
		/// </summary>
		public double ToDouble(object Row)
		{
			double Value = 0;
			
			try
			{
				if(Row != null)
				{
					if(Row != DBNull.Value)	Value = Convert.ToDouble(Row);
				}
			}
			catch(Exception )
			{	
			}
			
			return Value;		
		}		
		
		public int ToInteger(object Row)
		{
			int Value = 0;
			
			try
			{
				if(Row != null)
				{
					if(Row != DBNull.Value)	Value = Convert.ToInt32(Row);
				}
			}
			catch(Exception )
			{	
			}
			
			return Value;		
		}
		
		public Int64 ToLong(object Row)
		{
			Int64 Value = 0;
			
			try
			{
				if(Row != null)
				{
					if(Row != DBNull.Value)	Value = Convert.ToInt64(Row);
				}
			}
			catch(Exception )
			{	
			}
			
			return Value;		
		}
		
		/// <summary>
		/// Numbers give true when they are not zero. Strings must read "True" or "False" in any
		/// letter case, so "1" or "yes" throws inside and returns false.
		/// </summary>
		public Boolean ToBoolean(object Row)
		{
			Boolean Value = false;
			
			try
			{
				if(Row != null)
				{
					if(Row != DBNull.Value)	Value = Convert.ToBoolean(Row);
				}
			}
			catch(Exception )
			{	
			}
			
			return Value;		
		}

        /// <summary>
        /// A missing or unconvertible value gives DateTime.MinValue, which callers must treat as
        /// "no date."
        /// </summary>
        public DateTime ToDate(object Row)
        {
            DateTime Value = new DateTime();

            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value) Value = Convert.ToDateTime(Row);
                }
            }
            catch (Exception)
            {
            }

            return Value;
        }
    }

#endregion

#region ListHelper

    public class ListHelper
    {
        /// <summary>
        /// Maps each DataTable into domain objects. It holds no connection.
        /// </summary>
        private readonly ObjectHelper oHelper = new ObjectHelper();
        /// <summary>
        /// Runs the SQL. Its ConnInfo must be set before any query, and the constructor does this.
        /// </summary>
        private readonly TableHelper tHelper = new TableHelper();

        public ListHelper(ConnectionInfo connInfo)
		{
            tHelper.ConnInfo = connInfo;
		}

        /// <summary>
        /// Each list method follows the same pattern: query, map, and return an empty list if
        /// either step throws. The table is disposed once mapping returns.
        /// </summary>
        public List<Kamu.Object.Proje> GetProjeList(string SQL)
        {
            List<Kamu.Object.Proje> ProjeList = new List<Kamu.Object.Proje>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    ProjeList = oHelper.ProjeList(dt);
                }
            }
            catch (Exception)
            {
            }

            return ProjeList;
        }

        /// <summary>
        /// A failure in either query returns an empty list, the same result as having no
        /// parcels.
        /// </summary>
        public List<Kamu.Object.Parsel> GetParselList(string SQLKamuParselDataTable, string SQLParselMalikDataTable)
        {
            List<Kamu.Object.Parsel> ParselList = new List<Kamu.Object.Parsel>();

            try
            {
                // This table is kept, not disposed, because its rows are reordered and copied
                // further down.
                DataTable dt = tHelper.GetDataTable(SQLKamuParselDataTable);

                // ADA and PARSEL are sorted through these integer copies, so "9" comes before
                // "10". Plain text order would put "10" first. A value that is not a whole number
                // gets a null copy, so it comes first and is ordered by its text.
                dt.Columns.Add(new DataColumn("PARSEL_NUMBER", typeof(int)));
                dt.Columns.Add(new DataColumn("ADA_NUMBER", typeof(int)));
                foreach (DataRow row in dt.Rows)
                {
                    // A DBNull cell's text is empty, so TryParse fails and the copy becomes null.
                    // "12" gives 12, and "12A" gives null.
                    row["PARSEL_NUMBER"] = int.TryParse(row["PARSEL"].ToString(), out int parsel) ? (object)parsel : DBNull.Value;
                    row["ADA_NUMBER"] = int.TryParse(row["ADA"].ToString(), out int ada) ? (object)ada : DBNull.Value;
                }

                DataView dv = new DataView(dt);
                // The integer key sorts first and the text breaks ties. For example, rows with
                // ADA/PARSEL of 10/2, 9/15 and 9/3 come out as 9/3, 9/15, 10/2.
                dv.Sort = "ADA_NUMBER,ADA,PARSEL_NUMBER,PARSEL";

                // ToTable copies the rows in the view's sorted order into a new table. The copy
                // still carries the two added number columns.
                dt = dv.ToTable();

                // The second query's table is passed with the sorted parcels, so the mapper can
                // combine the two. Its rows are not re-sorted here.
                DataTable nt = tHelper.GetDataTable(SQLParselMalikDataTable);

                ParselList = oHelper.ParselList(dt, nt);
            }
            catch (Exception)
            {
            }

            return ParselList;
        }

        /// <summary>
        /// This overload adds no sort columns, so parcels keep whatever order the SQL itself
        /// produces.
        /// </summary>
        public List<Kamu.Object.Parsel> GetParselList(string SQL)
        {
            List<Kamu.Object.Parsel> ParselList = new List<Kamu.Object.Parsel>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    ParselList = oHelper.ParselList(dt);
                }
            }
            catch (Exception)
            {
            }

            return ParselList;
        }

        public List<Kamu.Object.Kamulastirma> GetKamuAlanList(string SQL)
        {
            List<Kamu.Object.Kamulastirma> KamuAlanList = new List<Kamu.Object.Kamulastirma>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    KamuAlanList = oHelper.KamulastirmaList(dt);
                }
            }
            catch (Exception)
            {
            }

            return KamuAlanList;
        }

        public List<Kamu.Object.Kisi> GetKisiList(string SQL)
        {
            List<Kamu.Object.Kisi> KisiList = new List<Kamu.Object.Kisi>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    KisiList = oHelper.KisiList(dt);
                }
            }
            catch (Exception)
            {
            }

            return KisiList;
        }

        /// <summary>
        /// Returns the same Kisi type as GetKisiList, but maps the rows through VarisList rather
        /// than KisiList.
        /// </summary>
        public List<Kamu.Object.Kisi> GetVarisList(string SQL)
        {
            List<Kamu.Object.Kisi> KisiList = new List<Kamu.Object.Kisi>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    KisiList = oHelper.VarisList(dt);
                }
            }
            catch (Exception)
            {
            }

            return KisiList;
        }

        public List<Kamu.Object.Mustemilat> GetMustemilatList(string SQL)
        {
            List<Kamu.Object.Mustemilat> MustemilatList = new List<Kamu.Object.Mustemilat>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    MustemilatList = oHelper.MustemilatList(dt);
                }
            }
            catch (Exception)
            {
            }

            return MustemilatList;
        }

        public List<Kamu.Object.Mevsimlik> GetMevsimlikList(string SQL)
        {
            List<Kamu.Object.Mevsimlik> MevsimlikList = new List<Kamu.Object.Mevsimlik>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    MevsimlikList = oHelper.MevsimlikList(dt);
                }
            }
            catch (Exception)
            {
            }

            return MevsimlikList;
        }

        public List<Kamu.Object.DavaAcele> GetDavaAceleList(string SQL)
        {
            List<Kamu.Object.DavaAcele> DavaAceleList = new List<Kamu.Object.DavaAcele>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    DavaAceleList = oHelper.DavaAceleList(dt);
                }
            }
            catch (Exception)
            {
            }

            return DavaAceleList;
        }

        public List<Kamu.Object.DavaTescil> GetDavaTescilList(string SQL)
        {
            List<Kamu.Object.DavaTescil> DavaTescilList = new List<Kamu.Object.DavaTescil>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    DavaTescilList = oHelper.DavaTescilList(dt);
                }
            }
            catch (Exception)
            {
            }

            return DavaTescilList;
        }

        public List<Kamu.Object.Dava> GetDavaList(string SQL)
        {
            List<Kamu.Object.Dava> DavaList = new List<Kamu.Object.Dava>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    DavaList = oHelper.DavaList(dt);
                }
            }
            catch (Exception)
            {
            }

            return DavaList;
        }

        public List<Kamu.Object.Kesif> GetKesifList(string SQL)
        {
            List<Kamu.Object.Kesif> KesifList = new List<Kamu.Object.Kesif>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    KesifList = oHelper.KesifList(dt);
                }
            }
            catch (Exception)
            {
            }

            return KesifList;
        }

        public List<Kamu.Object.Durusma> GetDurusmaList(string SQL)
        {
            List<Kamu.Object.Durusma> DurusmaList = new List<Kamu.Object.Durusma>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    DurusmaList = oHelper.DurusmaList(dt);
                }
            }
            catch (Exception)
            {
            }

            return DurusmaList;
        }

        public List<Kamu.Object.Odeme> GetOdemeList(string SQL)
        {
            List<Kamu.Object.Odeme> OdemeList = new List<Kamu.Object.Odeme>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    OdemeList = oHelper.OdemeList(dt);
                }
            }
            catch (Exception)
            {
            }

            return OdemeList;
        }

        public List<Kamu.Object.Belge> GetBelgeList(string SQL)
        {
            List<Kamu.Object.Belge> BelgeList = new List<Kamu.Object.Belge>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    BelgeList = oHelper.BelgeList(dt);
                }
            }
            catch (Exception)
            {
            }

            return BelgeList;
        }

        /// <summary>
        /// Builds a lookup from KOD_ID to KOD_TURU for one list. Because ListeID is a long, only a
        /// number is formatted into the SQL text. A failed query gives an empty dictionary.
        /// </summary>
        public Dictionary<int, string> CreateComboDictionary(long ListeID)
        {
            var SQL = string.Format("SELECT KOD_ID, KOD_TURU FROM KOD WHERE LISTE_ID={0} ORDER BY KOD_ID", ListeID);

            Dictionary<int, string> KodDictionary = new Dictionary<int, string>();

            try
            {
                using (DataTable dt = tHelper.GetDataTable(SQL))
                {
                    KodDictionary = oHelper.ComboDictionary(dt);
                }
            }
            catch (Exception)
            {
            }

            return KodDictionary;
        }
    }

#endregion

}
