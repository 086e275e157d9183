using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.Xml;
using System.IO;

namespace XtbmlLib {
	/// <summary>
	/// Summary description for ClassTable.
    ///  Main table methods for exchanging data with Table Manager.
	/// </summary>
    [
    ClassInterface(ClassInterfaceType.None)
    ]
    public class Table: ITable {
        /// <summary>
        /// Unique identifier for this table.
        /// </summary>
		protected int tableNumber;
		protected string providerDomain;
		protected string providerName;
        /// <summary>
        /// Citation where this table was published.
        /// </summary>
		protected string publishedReference;
        /// <summary>
        /// Table term describing intended use for this table
        /// May be one of, Insured mortality, annuitant mortality, population mortality
        /// lapse rates, settlement options, select factors, or projection scale.
        /// Additional values may be added to the private white list if necessary.
        /// </summary>
		protected string contentType;
        /// <summary>
        /// Code that accompanies contentType.  Comes from an external white list
        /// maintained by the professional actuarial societies.
        /// </summary>
		protected int contentTypeCode;
        /// <summary>
        /// Name of the table.  This name must be unique across all tables.
        /// </summary>
		protected string tableName;
        /// <summary>
        /// Description of the table.
        /// </summary>
		protected string tableDescription;
        /// <summary>
        /// A place for various comments regarding this model.
        /// </summary>
		protected string comments;
        /// <summary>
        /// A list of key words for quick lookup of tables.
        /// </summary>
		protected StringCollection keyWords;
        /// <summary>
        /// A generic collection of subtables.  A subtable consists of two different
        /// axis, plus one axis for each conditional variable.  One subtable has
        /// a generational axis, for example.  Another subtable has an ultimate
        /// axis by age.  This allows generational lookups within the confidence
        /// range of actuarial data, and an ultimate axis for all definitions
        /// beyond the age an actuarial survey was conducted.  Subtable collections
        /// are common when the underlying tables need to be converted to a different
        /// scale (Select by attained age for example), and as a summary of multiple
        /// tables such as Basic Ordinary or Group for mortality tables.
        /// </summary>
        protected List<SubTable> subTables;
        /// <summary>
        /// Interacts with xml file.
        /// </summary>
        protected FileStream fs;
        /// <summary>
        /// Interacts with xml file.
        /// </summary>
        protected XmlTextWriter writer;
        /// <summary>
        /// Interacts with xml file.
        /// </summary>
        protected XmlTextReader reader;

        /// <summary>
        /// Class constructor.
        /// </summary>
        public Table() {
            Initialize();
		}

        /// <summary>
        /// Resets class variables to default initialization values.
        /// </summary>
        public void Initialize() {
			// Resets every field and then rebuilds the keyword list. The keyword list must be
			// filled before the ContentType and Nation setters run, because those setters replace
			// entries by position.
			tableNumber = 0;
			providerDomain = "";
			providerName = "";
			publishedReference = "";
			contentType = "";
			contentTypeCode = 0;
			tableName = "New table";
			tableDescription = "";
			comments = "";
            keyWords = new StringCollection();
            subTables = new List<SubTable>();
            // These three entries take keyword slots 0, 1 and 2. Structure uses slot 0, Usage uses
            // slot 1 and Nation uses slot 2. Those setters call RemoveAt and then Insert at a
            // fixed index, so the list must hold at least three entries or they throw.
            AddKeyWord("Aggregate");
            AddKeyWord("Insured Lives Mortality");
            AddKeyWord("United States of America");
            // The ContentType setter also runs the Usage setter, so this sets contentType and
            // replaces keyword slot 1 in one step.
            ContentType = "Insured Lives Mortality";
            // There are no subtables yet, so this only rewrites keyword slot 2.
            Nation = "United States of America";
			// Null streams mean no read or write is in progress. ReadXml and WriteXml refuse to
			// start while either one is set.
			reader = null;
			writer = null;
			fs = null;
		}

        /// <summary>
        /// Used to initialize table to empty values when creating a new table.
        /// </summary>
        /// <param name="aStructure">Structure, can be Aggregate by age, Sum of duration and age, Duration, or Issue.
        /// Select is a special case of issue that makes other issue ages available.</param>
        /// <param name="aMinAge">This is the minimum age of the first axis for data entry.</param>
        /// <param name="aMaxAge">Maximum age of the first axis for data entry.</param>
        /// <param name="aSelectPeriod">If the structure is Select, this is the number of durations in the select period.</param>
        /// <param name="aMaxSelectAge">If the structure is select, this is the maximum age for the select period.</param>
        public void Setup(string aStructure, int aMinAge, int aMaxAge, int aSelectPeriod, int aMaxSelectAge) {
            // Replaces keyword slot 0 with the structure name. Setup adds subtables and never
            // clears the existing ones, so it assumes a freshly initialized table.
            Structure = aStructure;
            switch (aStructure) {
                case "Select":
                    // Table is select setup
                    SubTable t = new SubTable();
                    t.Initialize();
                    TableAxis a = new TableAxis();
                    a.Name = "Age";
                    a.ScaleType = "Age";
                    // Scale type codes go into the "tc" attribute when the table is written: 3 for
                    // Age and 2 for Ordinal Date.
                    a.ScaleTypeCode = 3;
                    a.MinValue = aMinAge;
                    a.MaxValue = aMaxSelectAge;
                    a.Increment = 1;
                    t.Axes.Add(a);
                    a = new TableAxis();
                    a.Name = "Duration";
                    a.ScaleType = "Ordinal Date";
                    a.ScaleTypeCode = 2;
                    a.MinValue = 1;
                    // The duration axis runs from 1 to the select period. GetValue later reads
                    // this axis's MaxValue as the select period.
                    a.MaxValue = aSelectPeriod;
                    a.Increment = 1;
                    t.Axes.Add(a);
                    // Called only after every axis has been added to the subtable.
                    t.InitializeValues();
                    // Each subtable takes its nation from keyword slot 2, so it matches the
                    // table-level Nation.
                    t.Nation = keyWords[2];
                    subTables.Add(t);
                    t = new SubTable();
                    t.Initialize();
                    a = new TableAxis();
                    a.Name = "Age";
                    a.ScaleType = "Age";
                    a.ScaleTypeCode = 3;
                    // The ultimate ages start where the select period ends at the minimum issue
                    // age. For example, a minimum age of 20 with a 15-year select period gives
                    // ultimate ages from 35 to aMaxAge.
                    a.MinValue = aMinAge + aSelectPeriod;
                    a.MaxValue = aMaxAge;
                    a.Increment = 1;
                    t.Axes.Add(a);
                    t.InitializeValues();
                    t.Nation = keyWords[2];
                    subTables.Add(t);
                    break;
                default:
                    t = new SubTable();
                    t.Initialize();
                    a = new TableAxis();
                    switch (aStructure) {
                        case "Aggregate":
                            a.Name = "Age";
                            a.ScaleType = "Age";
                            a.ScaleTypeCode = 3;
                            break;
                        case "Duration":
                            a.Name="Duration";
                            a.ScaleType="Ordinal Date";
                            a.ScaleTypeCode =2;
                            break;
                        default:
                            // An unknown structure shows a dialog and builds an age axis. Keyword
                            // slot 0 still holds the unknown structure string.
                            MessageBox.Show("Error: Creating table of unspecified type.  Aggregate by age table type is assumed.");
                            a.Name = "Age";
                            a.ScaleType = "Age";
                            a.ScaleTypeCode = 3;
                            break;
                    }
                    a.MinValue = aMinAge;
                    a.MaxValue = aMaxAge;
                    a.Increment = 1;
                    t.Axes.Add(a);
                    t.InitializeValues();
                    t.Nation = keyWords[2];
                    subTables.Add(t);
                    break;
            }
        }

        /// <summary>
        /// Reads in a table from an xml file in TableML format.
        /// </summary>
        /// <param name="pathName">fully qualified path to file to read, extension should be .xml,
        /// if .xml is not specified, but the filename exists without an extension, it will be interpreted
        /// wrongly.</param>
        /// <returns>True if read completes successfully.</returns>
        public bool ReadXml(string pathName) {
            SubTable t = null;
            bool cont = true;

            // Refuses to start while another read or write still holds the streams.
            if (reader != null) return false;
            if (writer != null) return false;
            // Clears the current content first. A failed read therefore leaves a default table,
            // not the previous one.
            Initialize();
            // A path without an extension gets ".xml" added, so "rates" becomes "rates.xml". Any
            // other extension, such as ".txt", is rejected below. The comparison ignores case.
            if (!Path.HasExtension(pathName)) {
                pathName = Path.ChangeExtension(pathName,".xml");
            }
            if (!string.Equals(Path.GetExtension(pathName).ToLower(), ".xml")) return false;
            if (!File.Exists(pathName)) return false;
            fs = new FileStream(pathName, FileMode.Open);
            reader = new XmlTextReader(fs);
            // With no resolver set, external entities and DTDs referenced by the file are not
            // fetched.
            reader.XmlResolver = null;
            // The subtable reader moves forward by a fixed number of Read calls and expects each
            // one to land on a tag. Whitespace nodes would shift that stepping.
            reader.WhitespaceHandling = WhitespaceHandling.None;
            if (!ReadXmlHeader()) {
                CloseReadXml();
                return false;
            } else {
                // Each successful ReadXmlSubtable adds one subtable. The first false, including
                // the normal end of the file, stops the loop.
                while (cont) {
                    t = new SubTable();
                    t.Initialize();
                    if (!ReadXmlSubtable(t)) cont = false;
                }
                // The normal end leaves the reader on the closing root tag; stopping anywhere
                // else means a subtable could not be read.
                bool ended = reader.NodeType == XmlNodeType.EndElement && reader.Depth == 0;
                CloseReadXml();
                // A header with no readable subtable, or a subtable that could not be read,
                // counts as a failed read.
                if (this.subTables.Count == 0 || !ended) {
                    return false;
                } else {
                    return true;
                }
                
            }
        }

        /// <summary>
        /// Reads in the header portion of the xml file.
        /// </summary>
        /// <returns>True if read is successful.</returns>
        protected bool ReadXmlHeader() {
            if (reader == null) return false;
            try {
                // Keywords in the file replace the defaults completely. Slots 0 to 2 then mean
                // structure, usage and nation only if the file lists them in that order.
                keyWords.Clear();
                do {
                    if (!reader.Read()) return false;
                } while (! (reader.NodeType == XmlNodeType.Element & reader.Name == "ContentClassification"));
                do {
                    if (!reader.Read()) return false;
                    if (reader.NodeType == XmlNodeType.Element) {
                        string s = reader.Name;
                        switch (s) {
                            case "TableIdentity":
                                tableNumber = Convert.ToInt32(reader.ReadString());
                                break;
                            case "ProviderDomain":
                                providerDomain = reader.ReadString();
                                break;
                            case "ProviderName":
                                providerName = reader.ReadString();
                                break;
                            case "TableReference":
                                publishedReference = reader.ReadString();
                                break;
                            case "ContentType":
                                // The first attribute is taken as the code, whatever its name. The
                                // element text is read afterwards.
                                contentTypeCode = Convert.ToInt32(reader.GetAttribute(0));
                                contentType = reader.ReadString();
                                break;
                            case "TableName":
                                tableName = reader.ReadString();
                                break;
                            case "TableDescription":
                                tableDescription = reader.ReadString();
                                break;
                            case "Comments":
                                comments = reader.ReadString();
                                break;
                            case "KeyWord":
                                keyWords.Add(reader.ReadString());
                                break;
                        }

                    }
                } while (reader.Name != "ContentClassification");
            } catch (XmlException) { return false;
            } catch (InvalidOperationException) { return false;
            } catch { return false;
            }
            return true;
        }

        /// <summary>
        /// Reads in the axis definitions from the xml file.
        /// </summary>
        /// <param name="a">Axis object to be filled in.</param>
        /// <returns>True if read is successful.</returns>
        protected bool ReadXmlAxis(TableAxis a) {
            if (reader == null) return false;
            try {
                do {
                    if (!reader.Read()) return false;
                    if (reader.NodeType == XmlNodeType.Element) {
                        string s;
                        s = reader.Name;
                        switch (s) {
                            case "ScaleType":
                                // As in the header, the first attribute is taken as the scale type
                                // code.
                                a.ScaleTypeCode = Convert.ToInt32(reader.GetAttribute(0));
                                a.ScaleType = reader.ReadString();
                                break;
                            case "AxisName":
                                a.Name = reader.ReadString();
                                break;
                            case "MinScaleValue":
                                a.MinValue = Convert.ToInt32(reader.ReadString());
                                break;
                            case "MaxScaleValue":
                                a.MaxValue = Convert.ToInt32(reader.ReadString());
                                break;
                            case "Increment":
                                a.Increment = Convert.ToInt32(reader.ReadString());
                                break;
                            default:
                                // An unknown element inside AxisDef shows a dialog but does not
                                // stop the read.
                                MessageBox.Show("Unrecognized token in AxisDef: "+s);
                                break;
                        }
                    }
                } while (reader.Name != "AxisDef");
            } catch (XmlException) { return false;
            } catch (InvalidOperationException) { return false;
            }
            return true;
        }

        /// <summary>
        /// Reads in a subtable.
        /// </summary>
        /// <param name="t">Empty subtable object to be filled in.</param>
        /// <returns>False when done reading all subtables.</returns>
        protected bool ReadXmlSubtable(SubTable t) {
            if (reader == null) return false;
            try {
                // The next two nodes must be the Table and MetaData start tags. Anything else
                // returns false, and that includes the closing root tag after the last subtable.
                // This is how ReadXml's loop ends normally.
                if (!reader.Read()) return false;
                if (reader.Name != "Table") return false;
                if (!reader.Read()) return false;
                if (reader.Name != "MetaData") return false;
                string s, v;
                double d;
                TableAxis a;
                int j, k, i;
                do {
                    if (!reader.Read()) return false;
                    if (reader.NodeType == XmlNodeType.Element) {
                        s = reader.Name;
                        switch (s) {
                            case "TableDescription":
                                t.Description = reader.ReadString();
                                break;
                            case "Nation":
                                t.NationCode = Convert.ToInt32(reader.GetAttribute(0));
                                t.Nation = reader.ReadString();
                                break;
                            case "ScalingFactor":
                                t.ScalingFactor = Convert.ToInt32(reader.ReadString());
                                break;
                            case "DataType":
                                t.DataTypeCode = Convert.ToInt32(reader.GetAttribute(0));
                                t.DataType = reader.ReadString();
                                break;
                            case "AxisDef":
                                a = new TableAxis();
                                // The result of ReadXmlAxis is ignored. The axis is added even if
                                // its read stopped early.
                                ReadXmlAxis(a);
                                t.Axes.Add(a);
                                break;
                        }// switch
                    }// if
                } while (reader.Name != "MetaData");
                if (!reader.Read()) return false;
                k = t.Axes.Count;
                // The value array is sized only after all AxisDef elements are read, so it
                // reflects the final axis count.
                t.Values = new double[t.NumValues()];
                // now we have the correct # of axes, and size for values
                switch (t.Axes.Count) {
                    case 1:
                        // do 1-D
                        if (!reader.Read()) return false;// read past starting <values> tag
                        do {
                            if (!reader.Read()) return false;
                            if (reader.Name == "Y") {
                                // The "t" attribute holds the axis point, which is mapped to an
                                // array index by the subtable.
                                j = Convert.ToInt32(reader.GetAttribute(0));
                                i = t.indexOfAxisPoint(j);
                                try {
                                    v = reader.ReadString();
                                    d = Convert.ToDouble(v);
                                } catch {
                                    d = double.NaN;
                                }
                                t.Values[i] = d;
                            }
                        } while (reader.Name != "Axis");
                        break;
                    case 2:
                        // do 2-D
                        do {// each word should be the opening <Axis t=> tag
                            if (!reader.Read()) return false;
                            j = Convert.ToInt32(reader.GetAttribute(0));
                            if (!reader.Read()) return false;// read past opening <Axis> tag
                            do {
                                if (!reader.Read()) return false;
                                if (reader.Name == "Y") {
                                    // The inner Y attribute is the second-axis point. j still
                                    // holds the outer Axis attribute read above.
                                    k = Convert.ToInt32(reader.GetAttribute(0));
                                    i = t.indexOfAxisPoints(j, k);
                                    try {
                                        v = reader.ReadString();
                                        d = Convert.ToDouble(v);
                                    } catch {
                                        d = double.NaN;
                                    }
                                    t.Values[i] = d;
                                }
                            } while (reader.Name != "Axis");
                            if (!reader.Read()) return false;// read past closing axis tag
                        } while (j < ((TableAxis)t.Axes[0]).MaxValue);
                        break;
                }//switch (t.Axes.Count)
                // Read until end <Table> usually following to end of values
                if (!reader.Read()) return false;
                if (reader.Name != "Values") return false;// was reading ok
                if (!reader.Read()) return false;
                if (reader.Name != "Table") return false;// prepare to read next subtable, or last </XTbML>
                // A subtable is added only after its closing tag is confirmed, so a partly read
                // subtable is never kept.
                subTables.Add(t);
            } catch (XmlException) { return false;
            } catch (InvalidOperationException) { return false;
            } catch { return false;
            }
            return true;// true means read file ok, no promises about file content being valid            
        }

        /// <summary>
        /// Closes down the streams used after reading an xml file.
        /// </summary>
        protected void CloseReadXml() {
            if (reader == null) return;
            reader.Close();
            // The file stream is closed together with the reader. Clearing reader lets the next
            // ReadXml or WriteXml start.
            fs.Close();
            reader = null;
        }

        /// <summary>
        /// Writes out table to xml file in TableML format.
        /// </summary>
        /// <param name="pathName">fully qualified path to file to create, extension should be .xml,
        /// if .xml is not specified, extension of .xml will be added.</param>
        /// <returns>True if write completes successfully.</returns>
        public bool WriteXml(string pathName) {
            // validate inputs
            bool success = true;
            if (reader != null) return false;
            if (writer != null) return false;
            if (!Path.HasExtension(pathName)) {
                pathName = Path.ChangeExtension(pathName,".xml");
            }
            if (!string.Equals(Path.GetExtension(pathName).ToLower(), ".xml")) return false;
            // A missing folder is created only if the user agrees in the dialog. Answering No
            // makes the write return false with no file created.
            if (!Directory.Exists(Path.GetDirectoryName(pathName))) {
                DialogResult result = MessageBox.Show("The directory "+Path.GetDirectoryName(pathName)+" does not currently exist. Would you like to create it?", "Writing Scenario Collection", MessageBoxButtons.YesNo);
                if (result.Equals(DialogResult.Yes)) {
                    Directory.CreateDirectory(Path.GetDirectoryName(pathName));
                } else {
                    return false;
                }
            }
            // create file
            fs = new FileStream(pathName, FileMode.Create);
            // Opens the table at the fully qualified location given in a FileStream.
            writer = new XmlTextWriter(fs, System.Text.Encoding.UTF8);
            try {
                // Sets indentation for readability.
                writer.Formatting = Formatting.Indented;
                // Writes beginning XML document declaration.
                writer.WriteStartDocument();
                // Writes beginning root tag.
                writer.WriteStartElement("XTbML");
                // The header must be fully written before any subtable. ReadXml expects
                // ContentClassification before the first Table.
                success = WriteXmlHeader();
                if (success) {
                    foreach (SubTable t in subTables) {
                        success = WriteXmlSubTable(t);
                        if (!success) {
                            // The root element is still closed here, so a failed write leaves a
                            // well-formed but incomplete file.
                            CloseWriteXml();
                            return false;
                        }
                    }
                }
            } catch {
                // An exception part way still closes the file, so later reads and writes can start.
                CloseWriteXml();
                throw;
            }
            CloseWriteXml();
            return success;
        }

        /// <summary>
        /// Writes out the axis definitions for a given axis.
        /// </summary>
        /// <param name="a">Table axis with definitions to write/</param>
        /// <returns></returns>
        protected bool WriteXmlAxis(TableAxis a) {
            bool success = true;
            writer.WriteStartElement("AxisDef");
            // The axis name is written twice: as the "id" attribute and as AxisName. Only AxisName
            // is read back.
            writer.WriteAttributeString("id",a.Name);  
            writer.WriteStartElement("ScaleType");
            writer.WriteAttributeString("tc",a.ScaleTypeCode.ToString());
            writer.WriteString(a.ScaleType);
            writer.WriteEndElement();
            writer.WriteElementString("AxisName",a.Name);
            writer.WriteElementString("MinScaleValue",a.MinValue.ToString());
            writer.WriteElementString("MaxScaleValue",a.MaxValue.ToString());
            writer.WriteElementString("Increment",a.Increment.ToString());
            writer.WriteEndElement();
            return success;
        }

        /// <summary>
        /// Writes out a subtable.
        /// </summary>
        /// <param name="t">Subtable object to write.</param>
        /// <returns>False if write fails.</returns>
        protected bool WriteXmlSubTable(SubTable t) {
            bool success = true;
            bool found;
            int i, j;
            double d;
            TableAxis x,y;
            // A zero-length buffer. WriteChars with a count of 0 writes nothing, which leaves an
            // empty Y element that ReadXml reads back as NaN.
            char[] c = new char[4];

            // Writes beginning table tag.
            writer.WriteStartElement("Table");
            // create metadata section
            // Writes beginning MetaData tag.
            writer.WriteStartElement("MetaData");
            // Writes TableDescription element.
            writer.WriteElementString("TableDescription", t.Description);
            writer.WriteStartElement("Nation");
            writer.WriteAttributeString("tc", t.NationCode.ToString());
            writer.WriteString(t.Nation);
            writer.WriteEndElement();// end Nation
            writer.WriteElementString("ScalingFactor", t.ScalingFactor.ToString());
            writer.WriteStartElement("DataType");
            writer.WriteAttributeString("tc", t.DataTypeCode.ToString());
            writer.WriteString(t.DataType);
            writer.WriteEndElement();// end DataType
            //write the axis definitions
            if (success) {
                foreach (TableAxis a in t.Axes) {
                    success = WriteXmlAxis(a);
                    if (!success) {
                        return false;
                    }
                }
            }
            // Writes end MetaData tag.
            writer.WriteEndElement();

            // write the values section
            // Writes beginning values tag.
            writer.WriteStartElement("Values");
            // Two-axis layout: an outer Axis element carrying t equal to the first-axis point, an
            // unattributed inner Axis, then one Y element per second-axis point. ReadXmlSubtable
            // depends on exactly this nesting.
            if (t.Axes.Count == 2) {
                // start with assumption that x is outer
                x = (TableAxis)(t.Axes[0]);
                y = (TableAxis)(t.Axes[1]);
                // Points step by the axis Increment from MinValue up to MaxValue inclusive. For
                // example, 20 to 30 by 5 gives 20, 25 and 30.
                for (i=x.MinValue; i <= x.MaxValue; i += x.Increment) {
                    // Writes beginning table tag.
                    writer.WriteStartElement("Axis");
                    writer.WriteAttributeString("t", i.ToString());
                    // Writes beginning table tag.
                    writer.WriteStartElement("Axis");
                    for (j=y.MinValue; j <= y.MaxValue; j += y.Increment) {
                        // Writes beginning table tag.
                        writer.WriteStartElement("Y");
                        writer.WriteAttributeString("t",j.ToString());
                        d = t.GetValueSelect(out found, i, j);
                        if (found) {
                            writer.WriteString(d.ToString());
                        } else {
                            writer.WriteChars(c,0,0);
                        }
                            // Writes end table tag.
                        writer.WriteEndElement();
                    }
                     // Writes end axis tag.
                    writer.WriteEndElement();
                    // Writes end axis tag.
                    writer.WriteEndElement();
                }
            } else {
                // Any axis count other than 2 is written as a single-axis table using only the
                // first axis.
                x = (TableAxis)t.Axes[0];
                // Writes beginning table tag.
                writer.WriteStartElement("Axis");
                for (i=x.MinValue; i <= x.MaxValue; i += x.Increment) {
                    // Writes beginning table tag.
                    writer.WriteStartElement("Y");
                    writer.WriteAttributeString("t",i.ToString());
                    d = t.GetValue(out found, i);
                    if (found) {
                        writer.WriteString(d.ToString());
                    } else {
                        writer.WriteChars(c, 0, 0);
                    }
                    // Writes end table tag.
                    writer.WriteEndElement();
                }
               // Writes end table tag.
                writer.WriteEndElement();
            }
        // Writes end tag for valuues.
            writer.WriteEndElement();
            // Writes end tag for Table.
            writer.WriteEndElement();
            return success;
        }

        /// <summary>
        /// Writes out the beginning of the table.  Once data has started, no more changes can
        /// be made to the header.  The header includes the overall description of the table.
        /// </summary>
        /// <returns>True if write successful.</returns>
        protected bool WriteXmlHeader() {
            bool success = true;
            // Writes beginning ContentClassification tag.
            writer.WriteStartElement("ContentClassification");
            // Write data for element.
            writer.WriteElementString("TableIdentity", TableNumber.ToString());
            writer.WriteElementString("ProviderDomain", ProviderDomain);
            writer.WriteElementString("ProviderName", ProviderName);
            writer.WriteElementString("TableReference", PublishedReference);
            writer.WriteStartElement("ContentType");
            writer.WriteAttributeString("tc",ContentTypeCode.ToString());
            writer.WriteString(ContentType);
            writer.WriteEndElement();
            writer.WriteElementString("TableName", TableName);
            writer.WriteElementString("TableDescription", TableDescription);
            writer.WriteElementString("Comments",Comments);
            foreach (string s in KeyWords) {
                writer.WriteElementString("KeyWord",s);
            }
            // Writes end ContentClassification tag.
            writer.WriteEndElement();

            return success;
        }

        /// <summary>
        /// Closes down the xml document after writing the tables.
        /// </summary>
        /// <returns>True if success.</returns>
        protected bool CloseWriteXml() {
            // Returns false when no write is open, so calling it twice does no harm.
            if (writer == null) return false;
            // Writes end XTbML tag.
            writer.WriteEndElement();
            // Ends the document.
            writer.WriteEndDocument();
            // flush for good measure
            writer.Flush();
            // close the XmlTextWriter.
            writer.Close();
            // close the FileStream.
            fs.Close();
            // Clearing writer is what allows the next ReadXml or WriteXml to proceed.
            writer = null;
            return true;
        }

        /// <summary>
        /// Unique identifier for this table.
        /// </summary>
        public int TableNumber {
            get {
                return tableNumber;
            }
            set {
                tableNumber = value;
            }
        }
        public string ProviderDomain {
            get {
                return providerDomain;
            }
            set {
                providerDomain = value;
            }
        }
        public string ProviderName {
            get {
                return providerName;
            }
            set {
                providerName = value;
            }
        }
        /// <summary>
        /// Citation where this table was published.
        /// </summary>
        public string PublishedReference {
            get {
                return publishedReference;
            }
            set {
                publishedReference = value;
            }
        }
        /// <summary>
        /// Table term describing intended use for this table
        /// May be one of, Insured mortality, annuitant mortality, population mortality
        /// lapse rates, settlement options, select factors, or projection scale.
        /// Additional values may be added to the private white list if necessary.
        /// </summary>
        public string ContentType {
            get {
                return contentType;
            }
            set {
                contentType = value;
                // Keeps contentType and keyword slot 1 in step. Usage also assigns contentType.
                Usage = value;
            }
        }
        /// <summary>
        /// Code that accompanies contentType.  Comes from an external white list
        /// maintained by the professional actuarial societies.
        /// </summary>
        public int ContentTypeCode {
            get {
                return contentTypeCode;
            }
            set {
                contentTypeCode = value;
            }
        }
        /// <summary>
        /// Name of the table.  This name must be unique across all tables.
        /// </summary>
        public string TableName {
            get {
                return tableName;
            }
            set {
                tableName = value;
            }
        }
        /// <summary>
        /// Description of the table.
        /// </summary>
        public string TableDescription {
            get {
                return tableDescription;
            }
            set {
                tableDescription = value;
            }
        }
        /// <summary>
        /// A place for various comments regarding this model.
        /// </summary>
        public string Comments {
            get {
                return comments;
            }
            set {
                comments = value;
            }
        }
        /// <summary>
        /// A node of keywords for quick lookup of tables.
        /// </summary>
        public System.Collections.IEnumerable KeyWords {
            get {
                return keyWords;
            }
            set {
                // The value must be a StringCollection or the cast throws InvalidCastException.
                // Lookups by slot also assume it has at least three entries.
                keyWords = (StringCollection)value;
            }
        }

        /// <summary>
        /// Nation subtable subtable 1.
        /// </summary>
        public string Nation {
            get {
                // With subtables, the nation comes from the first subtable. Without any, it falls
                // back to keyword slot 2.
                if (this.NumSubTables > 0) {
                    return subTables[0].Nation;
                } else {
                    return keyWords[2];
                }
            }
            set {
                foreach (SubTable t in subTables) {
                    t.Nation = value;
                }
                // update keywords for quick table lookups
                // Needs at least three keywords, or RemoveAt throws.
                keyWords.RemoveAt(2);
                keyWords.Insert(2,value);
            }
        }

        /// <summary>
        /// Nation code for subtable 1.
        /// </summary>
        public int NationCode {
            get {
                // Throws when there are no subtables, because index 0 does not exist.
                return subTables[0].NationCode;
            }
            set {
                foreach (SubTable t in subTables) {
                    t.NationCode = value;
                }
            }
        }

        /// <summary>
        /// Intended use for this table.
        /// Can be one of a few pre-defined values for now created as part of external keyword tables.
        /// </summary>
        public string Usage {
            get {
                string a;
                a = keyWords[1];
                // Maps short usage names to their content-type wording. Any other value is
                // returned unchanged.
                switch (a) {
                    case "Insured mortality":
                        return "Insured Lives Mortality";
                    case "Annuitant mortality":
                        return "Annuitant Mortality";
                    case "Population mortality":
                        return "Population Mortality";
                    case "Lapse rates":
                        return "Policy Withdrawal";
                    case "Selection factors":
                        return "Selection factors";
                    case "Projection scale":
                        return "Projection Scale";
                    default:
                        return a;
                }
            }
            set {
                contentType = value;
                keyWords.RemoveAt(1);
                keyWords.Insert(1,value);
            }
        }

        /// <summary>
        /// String describing the general structure of the table.
        /// May be one of, aggregate by age, aggregate by duration, age at issue by duration in force, and anniversary.
        /// </summary>
        public string Structure {
            get {
                return keyWords[0];
            }
            set {
                keyWords.RemoveAt(0);
                keyWords.Insert(0,value);
            }
        }
        /// <summary>
        /// Generic collection of subtables.  This is very common for complete actuarial tables.
        /// </summary>
        public System.Collections.IList SubTables {
            get {
                return subTables;
            }
            set {
                // The value must be a List<SubTable>, or the cast throws.
                subTables = (List<SubTable>)value;
            }
        }
        /// <summary>
        /// Number of sub tables.
        /// </summary>
        public int NumSubTables {
            get {
                return (subTables.Count);
            }
        }


        private bool validateFound(bool found, double value) {
            // A stored NaN means the value is missing, so it is reported as not found even when
            // the point is within range.
            if (double.IsNaN(value)) return false;
            else return found;
        }

        /// <summary>
        /// Finds a value of the interpolated table function where subtable 0 is interpreted as a select table.
        /// </summary>
        /// <param name="found">True if desired point is within lookup range, false otherwise.</param>
        /// <param name="axisPoint">Value along the first axis to find.</param>
        /// <returns>Value of table when given an age, interpolated if necessary.</returns>
        public double GetValue(out bool found, int axisPoint) {
            double d;
            // Select lookup for an attained age. The duration axis MaxValue of subtable 0 is used
            // as the select period p. The lookup starts at issue age (axisPoint - p) with duration
            // p + 1, which is one past the select grid, and so normally falls through to the
            // ultimate table. For example, with p = 15 and axisPoint 60, the select lookup is at
            // (45, 16) and the ultimate lookup is at 45 + 16 - 1 = 60.
            if (HasKeyWord("Select")) {
                // This assumes that subtable 0 is a select subtable, and the entire structure is suitable for
                // select based lookup.  Should check that subtable 0 is select table.
                // duration 1 policy:
                // let x = attained age of lookup
                // let y = issue age
                // let d = selectPeriod
                // x = d + s
                int selectPeriod = ((TableAxis)subTables[0].Axes[1]).MaxValue;
                int issueAge = axisPoint - selectPeriod;
                int duration = selectPeriod + 1;
                // check if issue age is too low
                if (issueAge < ((TableAxis)subTables[0].Axes[0]).MinValue) {
                    // adjust duration to compensate for issueAge being too low
                    int t = ((TableAxis)subTables[0].Axes[0]).MinValue - issueAge;
                    issueAge = issueAge + t;
                    duration = duration - t;
                }
                // d = x - ((issueAge-d))
                // try in select table
                d = subTables[0].GetValueSelect(out found, issueAge, duration);
                if (!found) {
                    try {
                        // look up the ultimate value
                        d = subTables[1].GetValue(out found, issueAge + duration - 1);
                    } catch {
                        // may have found it before getting to duration longer than select table
                        found = false;
                        d = double.NaN;
                    }
                }
                // A NaN from either subtable is reported as not found.
                found = validateFound(found, d);
                return (d);
            } else {
                // This is the normal aggregate by age or by duration
                d = subTables[0].GetValue(out found, axisPoint);
                found = validateFound(found, d);
                return d;
            }
        }

        /// <summary>
        /// Gets the select value from subtable 0, or the ultimate value from any remaining subtables.
        /// This is just like GetValue, but with a slight bug regarding the ordering of the subtables.
        /// </summary>
        /// <param name="found">True if desired point is within lookup range, false otherwise.</param>
        /// <param name="age">Value along the first axis to find.</param>
        /// <param name="duration">Value along the second axis to find.</param>
        /// <returns>Value of table when given an age and duration, interpolated if necessary.</returns>
        public double GetValueSelect(out bool found, int age, int duration) {
            double d;
            // Subtable 0 is tried first. Any value it finds is returned without consulting the
            // others.
            d = subTables[0].GetValueSelect(out found, age, duration);
            if (found) {
                found = validateFound(found, d);
                return d;
            } else {
                // With only one subtable, a miss returns 0 with found false.
                if (subTables.Count == 1) return 0;// will introduce unchecked bug here
            }
            if (HasKeyWord("Select")) {
                // Note that here, we need to interpret subTable[1] as ultimate, but
                // the order could be reversed.  BUG
                // age parameter is attained age if duration is 1 etc.
                if ((age < ((TableAxis)subTables[0].Axes[0]).MinValue) | (duration < 1)) {
                    d = -1;
                    found = false;
                } else {
                    // Converts issue age and duration to attained age. For example, age 40 at
                    // duration 20 looks up ultimate age 59.
                    d = subTables[1].GetValue(out found, age + duration - 1);
                    found = validateFound(found, d);
                }
                return d;                    
            } else {
                int i = 1;
                // Without the "Select" keyword, the remaining subtables are tried in order and the
                // first hit wins.
                while (!found && i<subTables.Count) {
                    d = subTables[i].GetValueSelect(out found, age, duration);
                    i++;
                }
                if (found) {
                    found = validateFound(found, d);
                    return d;
                } else {
                    found = validateFound(found, d);
                    return d;
                }
            }
        }

        /// <summary>
        /// Lookup function for generational select tables only.  Assumes the successive subtables
        /// form a set such as, select, ultimate, generational, instead of select, generational, ultimate.
        /// </summary>
        /// <param name="found">True if desired point is within lookup range, false otherwise.</param>
        /// <param name="age">Value along the first axis to find.</param>
        /// <param name="year">Year of table generation.</param>
        /// <returns>Value of table when given an age and duration, interpolated if necessary.</returns>
        public double GetValueGenerational(out bool found, int age, int year) {
            double d;
            int i = 0;
            found = false;
            d = 0;
            // Subtables are searched in order and the first one that reports found wins, so the
            // order of the subtables decides which value is returned.
            while (!found && i<subTables.Count) {
                d = subTables[i].GetValueSelect(out found, age, year);
                i++;
            }
            if (found) {
                found = validateFound(found, d);
            }
            return d;
        }

        /// <summary>
        /// Gets from a cessation table where the decrement is the sum of other tables of the same structure
        /// representing cessation causes.  This table definition does not yet have enough expressive richness
        /// to allow more sophisticated lookups, such as considering the duration in model period for the causes,
        /// but rather lets the duration in force be the only axis available for partitioning the causes.
        /// </summary>
        /// <param name="found">True if desired point is within lookup range, false otherwise.</param>
        /// <param name="age">Given age.</param>
        /// <param name="duration">Given duration within model period.</param>
        /// <param name="durAxisName">Axis name for the partition axis of each subtable.</param>
        /// <returns>Value of table when given an age and duration, interpolated if necessary.</returns>
        public double GetValueContinuance(out bool found, int age, int duration, string durAxisName) {
            double d;
            int i = 0;
            // iterate through subtables until proper axis is found
            while (i<subTables.Count && ((TableAxis)subTables[i].Axes[0]).Name.ToLower() != durAxisName.ToLower()) {
                i++;
            }
            // test if not found
            if (i == subTables.Count) {
                // No subtable has the named axis: returns 0 with found false.
                found = false;
                return 0.0;
            }
            // should grab first subtable containing the duration axis
            d = subTables[i].GetValueSelect(out found, duration, age);
            found = validateFound(found, d);
            return d;
        }

        /// <summary>
        /// Checks if string exists in key words that are shown in the table headers.
        /// </summary>
        /// <param name="aWord"></param>
        /// <returns>True if keyword exists.</returns>
        public bool HasKeyWord(string aWord) {
            // The match is exact and case-sensitive. "select" does not match "Select".
            return keyWords.Contains(aWord);
        }

        /// <summary>
        /// Adds a keyword to the table's list of words showing up in the headers.
        /// </summary>
        /// <param name="aWord">String to add to list of keywords.</param>
        public void AddKeyWord(string aWord) {
            keyWords.Add(aWord);
        }
	}
}
