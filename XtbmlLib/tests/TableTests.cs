/*
 * Exercises the table library through xUnit facts: tables are built with Setup or by hand, filled
 * cell by cell, then read back through the lookup methods or through a write to XML followed by a
 * fresh read. SelectTable and TwoAxes build shared fixtures whose cell values encode their own
 * coordinates, so each expected number can be traced from the age, duration or year that selects
 * it. TempFolder gives each file test its own new directory. Test parallelization is turned off
 * for the whole assembly, so the facts run one at a time.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using XtbmlLib;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace XtbmlLib.Tests
{
    public class TableTests
    {
        /// <summary>
        /// A select table over issue ages 20 to 25, durations 1 and 2, ultimate ages 22 to 30:
        /// select cells are age * 100 + duration, ultimate cells age * 100.
        /// </summary>
        internal static Table SelectTable()
        {
            Table t = new Table();
            // Per the asserts in the first fact, this gives a select subtable over issue ages 20
            // to 25 and durations 1 to 2, and an ultimate subtable starting at 20 + 2 = 22.
            t.Setup("Select", 20, 30, 2, 25);
            // SubTables holds untyped entries, so each one is cast; index 0 is the select subtable
            // and index 1 the ultimate one.
            SubTable s = (SubTable)t.SubTables[0], u = (SubTable)t.SubTables[1];
            for (int age = 20; age <= 25; age++) {
                // Issue age 21 at duration 2 gets 2102, so any lookup result names the cell it
                // came from.
                for (int dur = 1; dur <= 2; dur++) s.SetValueSelect(age, dur, age * 100 + dur);
            }
            for (int age = 22; age <= 30; age++) u.SetValue(age, age * 100);
            return t;
        }

        internal static string TempFolder()
        {
            // The GUID in "N" format has no hyphens, and a new one per call keeps tests from
            // sharing or overwriting files.
            string f = Path.Combine(Path.GetTempPath(), "xtbml-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(f);
            return f;
        }

        [Fact]
        public void SetupBuildsSubtablesAxesAndKeywords()
        {
            Table agg = new Table();
            agg.Setup("Aggregate", 0, 100, 0, 0);
            TableAxis a = (TableAxis)((SubTable)agg.SubTables[0]).Axes[0];
            Assert.Equal(new[] { "Aggregate", "Insured Lives Mortality", "United States of America" }, agg.KeyWords.Cast<string>());
            // The Age axis runs 0 to 100 inclusive at one cell per age, which gives 101 values.
            Assert.Equal(new object[] { "Age", 3, 0, 100, 101 }, new object[] { a.Name, a.ScaleTypeCode, a.MinValue, a.MaxValue, ((SubTable)agg.SubTables[0]).Values.Length });

            Table dur = new Table();
            dur.Setup("Duration", 1, 25, 0, 0);
            a = (TableAxis)((SubTable)dur.SubTables[0]).Axes[0];
            Assert.Equal("Duration", dur.Structure);
            Assert.Equal(new object[] { "Duration", "Ordinal Date", 2 }, new object[] { a.Name, a.ScaleType, a.ScaleTypeCode });

            Table sel = SelectTable();
            SubTable s = (SubTable)sel.SubTables[0], u = (SubTable)sel.SubTables[1];
            Assert.True(sel.HasKeyWord("Select"));
            Assert.Equal(2, s.NumAxes);
            // Six issue ages times two durations gives 12 cells.
            Assert.Equal(12, s.NumValues());
            Assert.Equal(new[] { 25, 2 }, s.Axes.Cast<TableAxis>().Select(x => x.MaxValue));
            Assert.Equal(new[] { 22, 30 }, new[] { ((TableAxis)u.Axes[0]).MinValue, ((TableAxis)u.Axes[0]).MaxValue });
            Assert.Equal("United States of America", u.Nation);
            // cells are held row by row, first axis outer
            Assert.Equal(new double[] { 2001, 2002, 2101 }, s.Values.Take(3));
        }

        [Fact]
        public void WriteXmlThenReadXmlGivesTheTableBack()
        {
            Table t = SelectTable();
            t.TableNumber = 7;
            t.TableName = "Sample select";
            t.TableDescription = "Two subtables";
            t.ProviderName = "Society";
            t.Nation = "Canada";
            t.NationCode = 2;
            ((SubTable)t.SubTables[0]).SetValueSelect(24, 2, double.NaN);
            // The path has no extension: WriteXml adds ".xml", as the next assert shows, and
            // ReadXml accepts the same bare path.
            string path = Path.Combine(TempFolder(), "t7");
            Assert.True(t.WriteXml(path));
            Assert.True(File.Exists(path + ".xml"));

            Table r = new Table();
            Assert.True(r.ReadXml(path));
            // ContentType is never set in this test, so the value read back is the one Setup put
            // in.
            Assert.Equal(new object[] { 7, "Sample select", "Two subtables", "Society", "Insured Lives Mortality", 2 },
                new object[] { r.TableNumber, r.TableName, r.TableDescription, r.ProviderName, r.ContentType, r.NationCode });
            Assert.Equal(t.KeyWords.Cast<string>(), r.KeyWords.Cast<string>());
            Assert.Equal(2, r.NumSubTables);
            for (int k = 0; k < 2; k++) {
                SubTable a = (SubTable)t.SubTables[k], b = (SubTable)r.SubTables[k];
                Assert.Equal(a.Axes.Cast<TableAxis>().Select(x => x.Name + x.MinValue + x.MaxValue + x.Increment),
                    b.Axes.Cast<TableAxis>().Select(x => x.Name + x.MinValue + x.MaxValue + x.Increment));
                Assert.Equal(a.Values, b.Values);
            }
            bool found;
            ((SubTable)r.SubTables[0]).GetValueSelect(out found, 24, 2);
            Assert.False(found);
        }

        [Fact]
        public void ReadXmlRefusesOtherExtensionsMissingAndBrokenFiles()
        {
            string folder = TempFolder();
            // A name that already ends in ".xml" is written as given, since the copy below finds
            // that exact file.
            Assert.True(SelectTable().WriteXml(Path.Combine(folder, "t1.xml")));
            File.Copy(Path.Combine(folder, "t1.xml"), Path.Combine(folder, "t1.txt"));
            Table r = new Table();
            // The same contents under a ".txt" name are refused, so the check is on the extension
            // before any parsing.
            Assert.False(r.ReadXml(Path.Combine(folder, "t1.txt")));
            Assert.False(r.ReadXml(Path.Combine(folder, "t2.xml")));
            // A table number that is no number, then a broken second subtable: each read fails and
            // closes the file, so the good file still reads afterwards.
            string xml = File.ReadAllText(Path.Combine(folder, "t1.xml")), broken = Path.Combine(folder, "t3.xml");
            File.WriteAllText(broken, xml.Replace("<TableIdentity>", "<TableIdentity>x"));
            Assert.False(r.ReadXml(broken));
            // "<ScalingFactor>" is 15 characters long, so the x lands at the start of the last
            // scaling factor's value, which belongs to the second subtable.
            File.WriteAllText(broken, xml.Insert(xml.LastIndexOf("<ScalingFactor>") + 15, "x"));
            Assert.False(r.ReadXml(broken));
            Assert.True(r.ReadXml(Path.Combine(folder, "t1.xml")));
        }

        [Fact]
        public void GetValueOnAggregateAndSelectTables()
        {
            bool found;
            Table agg = new Table();
            // One cell per age from 20 to 30, and only age 25 is filled: 26 is inside the axis but
            // unset, 31 is outside it.
            agg.Setup("Aggregate", 20, 30, 0, 0);
            ((SubTable)agg.SubTables[0]).SetValue(25, 0.5);
            Assert.Equal(0.5, agg.GetValue(out found, 25));
            Assert.True(found);
            agg.GetValue(out found, 26);
            Assert.False(found);
            agg.GetValue(out found, 31);
            Assert.False(found);

            Table sel = SelectTable();
            // past the select period: the ultimate subtable
            Assert.Equal(2800, sel.GetValue(out found, 28));
            Assert.True(found);
            // a young attained age: the select row of the lowest issue age
            Assert.Equal(2002, sel.GetValue(out found, 21));
            Assert.True(found);
        }

        [Fact]
        public void GetValueSelectWithinAndPastTheSelectPeriod()
        {
            bool found;
            Table sel = SelectTable();
            // Duration 2 is inside the select period, so the select cell 22 * 100 + 2 is read
            // directly.
            Assert.Equal(2202, sel.GetValueSelect(out found, 22, 2));
            Assert.True(found);
            // issue age 22 at duration 5 is attained age 26 in the ultimate subtable
            Assert.Equal(2600, sel.GetValueSelect(out found, 22, 5));
            Assert.True(found);
            // Issue age 19 lies below the lowest issue age of 20.
            sel.GetValueSelect(out found, 19, 1);
            Assert.False(found);
        }

        [Fact]
        public void GenerationalAndContinuanceLookups()
        {
            Table t = new Table();
            // Each subtable has two points on each of two axes, filled 0 to 3 in storage order by
            // TwoAxes.
            t.SubTables.Add(TwoAxes("Age", 20, 21, "Year", 2000, 2001));
            t.SubTables.Add(TwoAxes("Duration", 1, 2, "Age", 20, 21));
            bool found;
            // Age 21 in year 2001 is the last cell of the first subtable.
            Assert.Equal(3, t.GetValueGenerational(out found, 21, 2001));
            Assert.True(found);
            // Duration 2 at age 20 is the third cell of the subtable whose first axis is Duration.
            Assert.Equal(2, t.GetValueContinuance(out found, 20, 2, "duration"));
            Assert.True(found);
            // No subtable has an axis named Cause, so the lookup returns 0 with found false.
            Assert.Equal(0, t.GetValueContinuance(out found, 20, 2, "Cause"));
            Assert.False(found);
        }

        /// <summary>
        /// Builds a two-axis subtable with each axis increment left unchanged and every cell set to
        /// its own storage index.
        /// </summary>
        private static SubTable TwoAxes(string n1, int min1, int max1, string n2, int min2, int max2)
        {
            SubTable s = new SubTable();
            // Both axes are written as string triples so that one loop builds them; the bounds are
            // parsed back to ints.
            foreach (string[] d in new[] { new[] { n1, min1 + "", max1 + "" }, new[] { n2, min2 + "", max2 + "" } }) {
                TableAxis a = new TableAxis();
                a.Name = d[0];
                a.MinValue = int.Parse(d[1]);
                a.MaxValue = int.Parse(d[2]);
                s.Axes.Add(a);
            }
            // InitializeValues runs after both axes are added, because the cell array is sized
            // from them: 2 x 2 gives 4 cells here.
            s.InitializeValues();
            for (int i = 0; i < s.Values.Length; i++) s.Values[i] = i;
            return s;
        }

        [Fact]
        public void PointsBetweenAxisPointsAreInterpolated()
        {
            Table t = new Table();
            t.Setup("Aggregate", 20, 30, 0, 0);
            SubTable s = (SubTable)t.SubTables[0];
            ((TableAxis)s.Axes[0]).Increment = 5;
            s.InitializeValues();
            Assert.True(s.SetValue(20, 1.0));
            Assert.True(s.SetValue(25, 2.0));
            // Age 22 is not an axis point, so no cell exists for it and the set is refused.
            Assert.False(s.SetValue(22, 9.0));
            bool found;
            // Linear interpolation between 20 and 25: 1.0 + (2.0 - 1.0) * (22 - 20) / 5 = 1.4,
            // compared to 10 decimal places.
            Assert.Equal(1.4, t.GetValue(out found, 22), 10);
            Assert.True(found);
            // the cell at 30 is missing, so nothing between 25 and 30 is found
            t.GetValue(out found, 27);
            Assert.False(found);
        }

        [Fact]
        public void CountryCodesComeFromTheirNames()
        {
            CountryDictionary c = new CountryDictionary();
            // Codes are looked up by country name; an unknown name gives 0.
            Assert.Equal(44, c.getKeyOfString("United Kingdom"));
            Assert.Equal(0, c.getKeyOfString("Atlantis"));
        }
    }
}
