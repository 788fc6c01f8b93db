/*
 * Small working replacement for the outside library AMS.Profile (no registry serves it): a
 * settings profile of sections and entries. Xml keeps them in an XML file that it really reads and
 * writes; only the members GEDLL calls are here.
 */
using System;
using System.Globalization;
using System.IO;
using System.Xml;

namespace AMS.Profile
{
    /// <summary>A profile of named sections holding named entries.</summary>
    public abstract class Profile
    {
        protected Profile(string name)
        {
            // The callers build paths with '\'; on other systems it is turned into the local separator.
            Name = Path.DirectorySeparatorChar == '\\' ? name : name.Replace('\\', Path.DirectorySeparatorChar);
        }

        /// <summary>The file the profile is kept in.</summary>
        public string Name { get; private set; }

        /// <summary>Stores value (written with the invariant culture) under section/entry.</summary>
        public abstract void SetValue(string section, string entry, object value);

        /// <summary>The value stored under section/entry, or null when there is none.</summary>
        public abstract string GetValue(string section, string entry);

        protected static string ToText(object value)
        {
            return value == null ? "" : Convert.ToString(value, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>
    /// Profile in an XML file: &lt;profile&gt;&lt;section name="..."&gt;&lt;entry name="..."&gt;value&lt;/entry&gt;...
    /// </summary>
    public class Xml : Profile
    {
        public Xml(string fileName) : base(fileName)
        {
        }

        public override void SetValue(string section, string entry, object value)
        {
            XmlDocument doc = Load();
            if (doc.DocumentElement == null)
                doc.AppendChild(doc.CreateElement("profile"));
            XmlElement sec = Find(doc.DocumentElement, "section", section);
            if (sec == null)
            {
                sec = doc.CreateElement("section");
                sec.SetAttribute("name", section);
                doc.DocumentElement.AppendChild(sec);
            }
            XmlElement ent = Find(sec, "entry", entry);
            if (ent == null)
            {
                ent = doc.CreateElement("entry");
                ent.SetAttribute("name", entry);
                sec.AppendChild(ent);
            }
            ent.InnerText = ToText(value);
            doc.Save(Name);
        }

        public override string GetValue(string section, string entry)
        {
            XmlDocument doc = Load();
            if (doc.DocumentElement == null)
                return null;
            XmlElement sec = Find(doc.DocumentElement, "section", section);
            XmlElement ent = sec == null ? null : Find(sec, "entry", entry);
            return ent == null ? null : ent.InnerText;
        }

        private XmlDocument Load()
        {
            XmlDocument doc = new XmlDocument();
            if (File.Exists(Name))
                doc.Load(Name);
            return doc;
        }

        private static XmlElement Find(XmlElement parent, string tag, string name)
        {
            foreach (XmlNode n in parent.ChildNodes)
            {
                XmlElement e = n as XmlElement;
                if (e != null && e.Name == tag && e.GetAttribute("name") == name)
                    return e;
            }
            return null;
        }
    }
}
