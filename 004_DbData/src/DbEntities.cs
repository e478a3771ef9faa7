/*
 * Rows of the tables in modelTraderPlugin.db3 (created by AlterDatabase.xml). Each class is named
 * after its table and each public property after a column; DbModelEntities reads and writes them
 * by these names. An id property is the table's autoincrement key, filled in on insert.
 */
using System;

namespace DbData
{
    /// <summary>
    /// DbModelEntities uses the class name as the table name in every statement and each public
    /// property as a column name, and its SELECT lists every property, so renaming either, or
    /// adding a property with no matching column, makes every read of this table fail.
    /// </summary>
    public class DB_charts
    {
        /// <summary>
        /// Left out of the INSERT and UPDATE column lists; once SaveChanges commits an added row,
        /// it is set to that row's rowid cast to int. Updates and deletes match rows by rowid, not
        /// by this value.
        /// </summary>
        public int id { get; set; }
        public int layoutid { get; set; }
        public string name { get; set; }
        public int interval { get; set; }
        public int type { get; set; }
        /// <summary>
        /// Nullable, so a NULL column reads as null; a NULL in a non-nullable column such as
        /// zoomLevel reads as that type's default, 0.
        /// </summary>
        public int? arrowtype { get; set; }
        public int? templateid { get; set; }
        public int zoomLevel { get; set; }
    }

    public class DB_Layouts
    {
        public int id { get; set; }
        public string name { get; set; }
        public int activeChartId { get; set; }
        public string activeCurr { get; set; }
    }

    public class DB_templates
    {
        public int id { get; set; }
        public string name { get; set; }
        public string description { get; set; }
    }

    /// <summary>
    /// No id property: its rows are still tracked by rowid, so reading the table twice gives the
    /// same objects, and an insert writes every property.
    /// </summary>
    public class DB_ChartIntervals
    {
        public int interval { get; set; }
        public int timetype { get; set; }
        public bool isdefault { get; set; }
    }

    public class DB_mysettings
    {
        public int id { get; set; }
        public string name { get; set; }
        public string value { get; set; }
    }

    public class DB_overriddenSettings
    {
        public string name { get; set; }
        public string value { get; set; }
    }

    public class DB_layout2currencies
    {
        public int currid { get; set; }
        public int layoutid { get; set; }
    }

    public class DB_layout2ChartAlignment
    {
        public int chartAlignment { get; set; }
        public int layoutid { get; set; }
    }

    public class DB_currencies
    {
        public int id { get; set; }
        public string name { get; set; }
    }

    public class DB_alerts
    {
        public string alertname { get; set; }
        public string op { get; set; }
        public double value { get; set; }
        public string buysell { get; set; }
        public string currency { get; set; }
        public int soundenabled { get; set; }
        public int enabled { get; set; }
    }

    public class DB_recentlyUsedTA
    {
        public string drawingname { get; set; }
        public DateTime lastused { get; set; }
    }

    /// <summary>
    /// A change to any of these values is found by comparing all the properties with those last
    /// read or saved, and then the whole row is written by its rowid.
    /// </summary>
    public class DB_columns
    {
        public string columnname { get; set; }
        public string gridname { get; set; }
        /// <summary>
        /// Null when the column holds NULL.
        /// </summary>
        public bool? isvisible { get; set; }
        public int? columnorder { get; set; }
    }
}
