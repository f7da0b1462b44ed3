// Stand-ins for HCN.HCN and MDW.MDW, the clinical system's own components, which can't be had.
// They answer from one data file that stands for the clinical system: its version and database
// path, and each configuration's database path and practitioners (clinical-system.xml is a
// sample). The file is named by the environment variable CLINICAL_SYSTEM_DATA, else by the app
// setting ClinicalSystemData.
using System;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Xml.Linq;

namespace MDW
{
    public class MDW
    {
        internal static XElement Data()
        {
            string path = Environment.GetEnvironmentVariable("CLINICAL_SYSTEM_DATA") ?? ConfigurationManager.AppSettings["ClinicalSystemData"];
            return XElement.Load(path);
        }

        public string MDDbPath => (string)Data().Attribute("databasePath");

        public string Version => (string)Data().Attribute("version");
    }
}

namespace HCN
{
    public class HCN
    {
        private static XElement Configuration(int configurationId) =>
            MDW.MDW.Data().Elements("Configuration").Single(c => (int)c.Attribute("id") == configurationId);

        public string HCNDbPath(int configurationId) => (string)Configuration(configurationId).Attribute("databasePath");

        public DataSet getPractitionerDataSet(int configurationId)
        {
            var table = new DataTable("Practitioners");
            table.Columns.Add("Practitioner");
            table.Columns.Add("Name");
            foreach (var practitioner in Configuration(configurationId).Elements("Practitioner"))
                table.Rows.Add((string)practitioner.Attribute("code"), (string)practitioner.Attribute("name"));
            var practitioners = new DataSet();
            practitioners.Tables.Add(table);
            return practitioners;
        }
    }
}
