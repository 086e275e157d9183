using System;
using System.Collections;
using XtbmlLib;

// Lists the tables of a folder of t<N>.xml files, prints a few rates of the chosen ones and
// opens the first for editing.
class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        TableDB db = new TableDB(args[0]);
        IList chosen = null;
        int count = 0;
        if (!db.SelectTable(ref chosen, ref count, true)) {
            Console.WriteLine("No table chosen.");
            return;
        }
        foreach (int n in chosen) {
            Table t = db.GetTable(n);
            Console.WriteLine("Table " + n + ": " + t.TableName);
            for (int age = 30; age <= 70; age += 20) {
                bool found;
                double rate = t.GetValue(out found, age);
                Console.WriteLine("  age " + age + ": " + (found ? rate.ToString() : "no rate"));
            }
        }
        db.EditTable((int)chosen[0]);
    }
}
