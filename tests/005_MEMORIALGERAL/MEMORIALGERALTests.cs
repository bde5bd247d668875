/*
 * Tests the MEMORIALGERAL command end to end through the registry key it reads. Each test fills
 * values under HKCU MEMREG with SavePoints or SaveValue, then opens the command's form through
 * Command. It then drives the form's combo boxes and point list, and checks the visible text and
 * private fields read by reflection. The constructor snapshots the key's values and wipes the key,
 * so each test starts from an empty key. Dispose wipes the key again and writes the snapshot back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;
using MEMORIALGERAL;
using TestDialogs;
using Xunit;

// Each test writes the form's registry key (MEMREG), runs the command MEMORIALGERAL as the host
// does, works the opened form and closes it; the key is put back as it was afterwards.
public class MEMORIALGERALTests : IDisposable
{
    /// <summary>
    /// Maps each value name to its data and registry kind, so Dispose can rewrite each value with
    /// the kind it had. It stays empty when the key was absent or held no values.
    /// </summary>
    private readonly Dictionary<string, Tuple<object, RegistryValueKind>> saved = new Dictionary<string, Tuple<object, RegistryValueKind>>();

    public MEMORIALGERALTests()
    {
        // OpenSubKey returns null when the key is absent, and then nothing is saved.
        using (var k = Registry.CurrentUser.OpenSubKey(ModMEMORIALGERAL.MEMREG))
            if (k != null)
                foreach (var n in k.GetValueNames()) saved[n] = Tuple.Create(k.GetValue(n), k.GetValueKind(n));
        // Passing false avoids an exception when the key is already missing.
        Registry.CurrentUser.DeleteSubKeyTree(ModMEMORIALGERAL.MEMREG, false);
    }

    public void Dispose()
    {
        Registry.CurrentUser.DeleteSubKeyTree(ModMEMORIALGERAL.MEMREG, false);
        // With nothing saved, the key stays deleted instead of being recreated empty.
        if (saved.Count == 0) return;
        using (var k = Registry.CurrentUser.CreateSubKey(ModMEMORIALGERAL.MEMREG))
            foreach (var v in saved) k.SetValue(v.Key, v.Value.Item1, v.Value.Item2);
    }

    // Saves the points (name, E, N) as a closed boundary: the last point repeats the first.
    private static void SavePoints(params object[][] points)
    {
        using (var k = Registry.CurrentUser.CreateSubKey(ModMEMORIALGERAL.MEMREG))
        {
            // Appending the first point closes the ring, so the four Square points give the five
            // list rows the tests expect.
            var all = points.Concat(new[] { points[0] }).ToArray();
            // The row count includes the closing point and is stored as a DWord.
            k.SetValue("X20", all.Length, RegistryValueKind.DWord);
            for (int i = 0; i < all.Length; i++)
            {
                // Each distance is the Euclidean distance in E,N from the previous row. For Square
                // the distances run 0, 100.4567, 100, 100.4567, 100, which sum to 400.9134
                // unrounded.
                double dist = i == 0 ? 0 : Math.Sqrt(Math.Pow((double)all[i][1] - (double)all[i - 1][1], 2) + Math.Pow((double)all[i][2] - (double)all[i - 1][2], 2));
                // The stored row number is one-based, while the value-name suffix is zero-based.
                k.SetValue("X21" + i, (i + 1).ToString());
                k.SetValue("X22" + i, (string)all[i][0]);
                // Invariant culture writes a dot as the decimal separator, whatever the machine
                // culture is.
                k.SetValue("X23" + i, dist.ToString(System.Globalization.CultureInfo.InvariantCulture));
                k.SetValue("X25" + i, ((double)all[i][1]).ToString(System.Globalization.CultureInfo.InvariantCulture));
                k.SetValue("X26" + i, ((double)all[i][2]).ToString(System.Globalization.CultureInfo.InvariantCulture));
                // The neighbour text carries the zero-based index, so row 1 gets "Vizinho 1".
                k.SetValue("X28" + i, "Vizinho " + i);
            }
        }
    }

    private static void SaveValue(string name, object value)
    {
        // SetValue without a kind stores an int as a DWord and a string as a String; X57 and X11
        // rely on this.
        using (var k = Registry.CurrentUser.CreateSubKey(ModMEMORIALGERAL.MEMREG)) k.SetValue(name, value);
    }

    // Runs the command and hands the form to script; the form is closed afterwards.
    private static void Command(Action<FormMEMORIALGERAL> script)
    {
        Dialogs.Run(() => new ClassMEMORIALGERAL().MEMORIALGERAL(), f =>
        {
            // The finally closes the form even when an assertion throws.
            try { script((FormMEMORIALGERAL)f); }
            finally { f.Close(); }
        });
    }

    /// <summary>
    /// Reads a private instance field by name. For an unknown name GetField returns null and the
    /// call throws.
    /// </summary>
    private static T Field<T>(Form f, string name) =>
        (T)typeof(FormMEMORIALGERAL).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f);

    private static string[] Rows(FormMEMORIALGERAL f) => f.LBPONTOS.Items.Cast<string>().ToArray();

    /// <summary>
    /// A 100 by 100.4567 rectangle walked north, east and then south from M-01. Every interior
    /// angle is therefore 90°, and the first leg's azimuth reads 360°.
    /// </summary>
    private static readonly object[][] Square =
    {
        new object[] { "M-01", 500000.0, 7400000.0 },
        new object[] { "M-02", 500000.0, 7400100.4567 },
        new object[] { "M-03", 500100.0, 7400100.4567 },
        new object[] { "M-04", 500100.0, 7400000.0 },
    };

    [Fact]
    public void Command_OpensWithListsLoadDefaultsSavedValuesAndPoints()
    {
        SavePoints(Square);
        SaveValue("X11", "57");
        Command(f =>
        {
            Assert.Equal(new[] { 5, 6, 2, 8, 20, 6, 4, 5, 7, 46, 6, 7 },
                new[] { f.ComboBox1, f.ComboBox2, f.ComboBox3, f.ComboBox4, f.ComboBox5, f.ComboBox6, f.ComboBox7, f.ComboBox8, f.ComboBox9, f.ComboBox10, f.ComboBox11, f.ComboBox12 }.Select(c => c.Items.Count));
            // X11 saved as "57" appears as ComboBox4's text.
            Assert.Equal(new[] { "SIRGAS2000", "57", "S", "2000", "A0", "0", "3", "3" },
                new[] { f.ComboBox7, f.ComboBox4, f.ComboBox3, f.ComboBox5, f.ComboBox6, f.ComboBox11, f.ComboBox8, f.ComboBox9 }.Select(c => c.Text));
            Assert.Equal("SIRGAS2000", Field<string>(f, "XDATUM"));
            Assert.True(ModMEMORIALGERAL.FLAGOK);
            var rows = Rows(f);
            Assert.Equal(5, rows.Length);
            Assert.Contains("M-02", rows[1]);
            // Values show comma decimals and dot group separators at three places. So 100.4567
            // reads 100,457, and N 7400100.4567 reads 7.400.100,457.
            Assert.Contains("100,457", rows[1]);
            Assert.Contains("7.400.100,457", rows[1]);
            Assert.Contains(" 360°00'00\"", rows[1]);
            Assert.Contains("90°00'00\"", rows[2]);
            Assert.Contains("Vizinho 1", rows[1]);
        });
    }

    [Fact]
    public void PointType_PutsItsLetterAtTheHeadOfTheSelectedPoint()
    {
        SavePoints(Square);
        Command(f =>
        {
            f.LBPONTOS.SelectedIndex = 2;
            Assert.Equal("M-03", f.TXTPONTO.Text);
            f.ComboBox1.SelectedIndex = 2;
            Assert.Equal("V-03", f.TXTPONTO.Text);
            var rows = Rows(f);
            Assert.Contains("V-03", rows[2]);
            // Only the first five entries are compared, one per row.
            Assert.Equal(new[] { "M-01", "M-02", "V-03", "M-04", "M-01" }, Field<string[]>(f, "XPONTO").Take(5));
            // Cleared or typed over, with no item selected, the type leaves the point as it is.
            f.ComboBox1.SelectedIndex = -1;
            f.ComboBox1.Text = "Z-Outro";
            Assert.Equal("V-03", f.TXTPONTO.Text);
        });
    }

    [Fact]
    public void PointType_AtTheFirstOrLastPoint_AlsoRenamesTheOtherEnd()
    {
        SavePoints(Square);
        Command(f =>
        {
            f.LBPONTOS.SelectedIndex = 0;
            f.ComboBox1.SelectedIndex = 4;
            // Retyping the first point also renames the closing copy at index 4. Selecting the
            // closing row renames the first point the same way.
            Assert.Equal(new[] { "R-01", "M-02", "M-03", "M-04", "R-01" }, Field<string[]>(f, "XPONTO").Take(5));
            f.LBPONTOS.SelectedIndex = 4;
            f.ComboBox1.SelectedIndex = 1;
            Assert.Equal(new[] { "P-01", "M-02", "M-03", "M-04", "P-01" }, Field<string[]>(f, "XPONTO").Take(5));
            Assert.Contains("P-01", Rows(f)[0]);
        });
    }

    [Fact]
    public void Situation_WritesItsLongText()
    {
        Command(f =>
        {
            f.ComboBox2.SelectedIndex = 1;
            Assert.Equal(" na margem esquerda do Córrego XXXX ", f.TXTSITUACAO.Text);
            f.ComboBox2.SelectedIndex = 5;
            Assert.Equal(" na XXXXXXX ", f.TXTSITUACAO.Text);
            // Cleared or typed over, with no item selected, the situation leaves the text as it is.
            f.ComboBox2.SelectedIndex = -1;
            f.ComboBox2.Text = "Rio";
            Assert.Equal(" na XXXXXXX ", f.TXTSITUACAO.Text);
        });
    }

    [Fact]
    public void Datum_SetsXDATUMAndIDATUM()
    {
        SaveValue("X57", 2);
        Command(f =>
        {
            // Saved datum index 2 shows WGS-84.
            Assert.Equal("WGS-84", f.ComboBox7.Text);
            f.ComboBox7.SelectedIndex = 0;
            Assert.Equal("SAD-69", Field<string>(f, "XDATUM"));
            Assert.Equal(0, Field<int>(f, "IDATUM"));
        });
    }

    [Fact]
    public void Decimals_ReformatTheListAndRecomputeThePerimeter()
    {
        SavePoints(Square);
        Command(f =>
        {
            // With three decimals each leg is rounded first: 100.457 + 100 + 100.457 + 100 =
            // 400.914.
            Assert.Equal(400.914, Field<double>(f, "XPERIMETRO"), 6);
            f.ComboBox8.SelectedIndex = 1;
            Assert.Contains("100,5 |", Rows(f)[1]);
            // At one decimal the sum is 100.5 + 100 + 100.5 + 100 = 401.
            Assert.Equal(401.0, Field<double>(f, "XPERIMETRO"), 6);
            f.ComboBox9.SelectedIndex = 0;
            Assert.Contains("7.400.100 |", Rows(f)[1]);
            f.ComboBox11.SelectedIndex = 0;
            // Choosing the first angle item drops the seconds, which leaves 90°00'.
            Assert.Contains("|    90°00'| ", Rows(f)[2]);
        });
    }

    [Fact]
    public void Perimeter_RoundsEachDistanceBeforeTheSum()
    {
        using (var k = Registry.CurrentUser.CreateSubKey(ModMEMORIALGERAL.MEMREG))
        {
            k.SetValue("X20", 3, RegistryValueKind.DWord);
            for (int i = 0; i < 3; i++) k.SetValue("X23" + i, "1.4");
            // With X62 at 0 and three legs of 1.4, rounding each leg gives 1 + 1 + 1 = 3. Rounding
            // the 4.2 sum would give 4, so the expected 3.0 shows the rounding order.
            k.SetValue("X62", 0, RegistryValueKind.DWord);
        }
        Command(f => Assert.Equal(3.0, Field<double>(f, "XPERIMETRO"), 6));
    }
}
