/*
 * Converts raw database cell values to plain types without throwing. Each method returns a fixed
 * default for null, DBNull, or any value the conversion rejects: an empty string, 0, false or
 * default(DateTime).
 */
using System;

namespace KamuDatabase
{
    public class DBConvert
    {
        /// <summary>
        /// Convert.ToString formats numbers and dates with the current culture.
        /// </summary>
        public string ToString(object Row)
        {
            string lResult = string.Empty;
            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value)
                    {
                        lResult = Convert.ToString(Row);
                    }
                }
            }
            catch (Exception)
            {
            }
            return lResult;
        }

        /// <summary>
        /// Wraps the value's text in braces, e.g. abc becomes {abc}, the same form DataTreeView
        /// uses for node Names; null and DBNull give an empty string with no braces.
        /// </summary>
        public string ToGlobalIDString(object Row)
        {
            string lResult = string.Empty;
            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value)
                    {
                        lResult = "{" + Row.ToString() + "}";
                    }
                }
            }
            catch (Exception)
            {
            }
            return lResult;
        }

        public double ToDouble(object Row)
        {
            double lResult = 0;
            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value)
                    {
                        lResult = Convert.ToDouble(Row);
                    }
                }
            }
            catch (Exception)
            {
            }
            return lResult;
        }

        /// <summary>
        /// Convert.ToInt32 rounds doubles to the nearest even integer, so 2.5 gives 2. Text such as
        /// "1.5" and out-of-range values throw inside and fall back to 0.
        /// </summary>
        public int ToInteger(object Row)
        {
            int lResult = 0;
            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value)
                    {
                        lResult = Convert.ToInt32(Row);
                    }
                }
            }
            catch (Exception)
            {
            }
            return lResult;
        }

        public long ToLong(object Row)
        {
            long lResult = 0;
            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value)
                    {
                        lResult = Convert.ToInt64(Row);
                    }
                }
            }
            catch (Exception)
            {
            }
            return lResult;
        }

        /// <summary>
        /// "True"/"False" text and nonzero numbers convert normally; other text such as "yes"
        /// throws inside and yields false.
        /// </summary>
        public bool ToBoolean(object Row)
        {
            bool lResult = false;
            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value)
                    {
                        lResult = Convert.ToBoolean(Row);
                    }
                }
            }
            catch (Exception)
            {
            }
            return lResult;
        }

        /// <summary>
        /// Failures return default(DateTime), which is DateTime.MinValue, not the current time.
        /// </summary>
        public DateTime ToDate(object Row)
        {
            DateTime lResult;
            lResult = new DateTime();
            try
            {
                if (Row != null)
                {
                    if (Row != DBNull.Value)
                    {
                        lResult = Convert.ToDateTime(Row);
                    }
                }
            }
            catch (Exception)
            {
            }
            return lResult;
        }
    }
}
