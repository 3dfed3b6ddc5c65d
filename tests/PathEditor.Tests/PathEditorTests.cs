/*
 * Tests how the path editor handles movement files. It reads a hand-written file into MvtSystem,
 * writes it back with points added, checks unit conversion when points are placed, keeps the spec
 * and point type tables in step, and drops a spec on the drawing panel. Read clears the static
 * point type table, runs readbefore then readafter and attaches an AsyWriter, so each read starts
 * from an empty table and gets a writer bound to the system it read. Files go in a per-instance
 * temp folder that Dispose deletes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using PathEditor;
using Xunit;

public class PathEditorTests : IDisposable
{
    // A hand-made movement file: header, straight and arc paths, point types, points, a tail
    // whose first line begins with C but is not a CPOINT line.
    const string Asy =
        "UNITS Feet Seconds\n" +
        "PMSYS name pm1\n" +
        "GPATH name path1 type DefaultPath piece begx 0 begy 0 endx 100 endy 0\n" +
        "GPATH name path2 type DefaultPath piece begx 100 begy 0 endx 100 endy 10\n" +
        "GPATH name arc1 type DefaultPath piece cenx 80 ceny 10 begx 100 begy 10 endx 80 endy 30 angle 900\n" +
        "CPOINTTYPE name DefaultControlPoint release distance 0 Feet cap 1 align leadingpap limit Infinite scale 1 color 4 nrot 0 nscale 1\n" +
        "CPOINTTYPE name Station type DefaultControlPoint release distance 0 Feet cap Infinite align leadingpap scale 2 color 1\n" +
        "CPOINTTYPE name Gate type DefaultControlPoint release time 5 Seconds cap 1 align trailingpap limit Infinite scale 1 color 2 nrot 0 nscale 1\n" +
        "CPOINT name cp1 type Station cap Infinite at path1 50 color 1\n" +
        "CPOINT name cp2 at path2 2.5\n" +
        "CPOINTLST name stops list cp1 cp2\n" +
        "NAMELST name pm1 list path1 path2 arc1\n";

    /// <summary>
    /// The GUID keeps each test instance's folder apart from the others.
    /// </summary>
    readonly string mDir = Path.Combine(Path.GetTempPath(), "PathEditorTests" + Guid.NewGuid().ToString("N"));

    public void Dispose()
    {
        // Not every test creates the folder, so it is deleted only when present.
        if (Directory.Exists(mDir))
            Directory.Delete(mDir, true);
    }

    MvtSystem Read(string file)
    {
        // sCpointTypes is static and is filled while reading, so it is cleared first; otherwise
        // types from an earlier read would still be there.
        CPointType.sCpointTypes.Clear();
        MvtSystem mvt = new MvtSystem();
        mvt.readbefore(file);
        mvt.readafter();
        // The writer is attached last, once the paths and points have been read.
        mvt.asyWriter = new AsyWriter(mvt);
        return mvt;
    }

    string WriteAsy()
    {
        Directory.CreateDirectory(mDir);
        string file = Path.Combine(mDir, "model.asy");
        File.WriteAllText(file, Asy);
        return file;
    }

    static List<string> Names(System.Collections.ArrayList points)
    {
        List<string> names = new List<string>();
        foreach (ControlPoint cp in points)
            names.Add(cp.name + "@" + cp.distFromStart);
        names.Sort();
        return names;
    }

    [Fact]
    public void ReadWriteRoundTrip_KeepsPathsPointsAndTailAndBacksUp()
    {
        string file = WriteAsy();
        MvtSystem mvt = Read(file);
        // The file's Feet heading is kept in lower case.
        Assert.Equal("feet", mvt.mUnits);
        Assert.Equal(3, mvt.gpathsHash.Count);
        GuidePath path2 = (GuidePath)mvt.gpathsHash["path2"];
        // arc1 has radius 20, since its center (80,10) is 20 from both (100,10) and (80,30), and
        // it turns a quarter circle, so its length is 2π·20/4 = 10π ≈ 31.416, checked to six
        // places.
        Assert.Equal(20 * Math.PI / 2, ((GuidePath)mvt.gpathsHash["arc1"]).length(), 6);
        // Only cp2 lies on path2; cp1 sits on path1.
        Assert.Equal(new[] { "cp2@2.5" }, Names(path2.existingPoints));
        Assert.True(CPointType.sCpointTypes.ContainsKey("Station"));
        // ToString gives back the cp1 line as written, with its type, cap and color.
        Assert.Contains("CPOINT name cp1 type Station cap Infinite at path1 50 color 1\n", mvt.ToString());

        UserSpec spec = new UserSpec("s") { distanceBetweenPoints = 3, distanceunits = "feet", squeezeDistance = 1, squeezeunits = "feet", prefix = "AP" };
        // path2 runs 10 feet from (100,0) to (100,10); the spec's 3 foot spacing and 1 foot
        // squeeze are already in the file's units.
        mvt.placeAddedPoints(path2, spec, path2.length());
        Assert.NotEmpty(path2.addedPoints);
        mvt.asyWriter.writeFile(file);

        // writeFile keeps the earlier contents in name.bak before it writes.
        Assert.Equal(Asy, File.ReadAllText(file + ".bak"));
        string written = File.ReadAllText(file);
        Assert.Contains("CPOINT name cp1 type Station cap Infinite at path1 50 color 1", written);
        Assert.Contains("CPOINTTYPE name Gate type DefaultControlPoint release time 5 Seconds cap 1 align trailingpap limit Infinite scale 1 color 2 nrot 0 nscale 1", written);
        // The lines after the CPOINT section come through unchanged and in order at the end of the
        // file.
        Assert.EndsWith("CPOINTLST name stops list cp1 cp2\nNAMELST name pm1 list path1 path2 arc1\n", written);

        // Reading again clears the point type table, but the first system's path2 lists can still
        // be used for the comparison.
        MvtSystem again = Read(file);
        Assert.Equal(new[] { "arc1", "path1", "path2" }, Sorted(again.gpathsHash.Keys));
        List<string> expected = Names(path2.existingPoints);
        expected.AddRange(Names(path2.addedPoints));
        expected.Sort();
        // Points added before writing come back as existing points of path2, alongside cp2.
        Assert.Equal(expected, Names(((GuidePath)again.gpathsHash["path2"]).existingPoints));

        // The original comes back from name.orig.
        File.WriteAllText(file + ".orig", Asy);
        mvt.asyWriter.getOriginalFile(file);
        Assert.Equal(Asy, File.ReadAllText(file));
    }

    static List<string> Sorted(System.Collections.ICollection keys)
    {
        List<string> list = new List<string>();
        // Hashtable keys come in no set order, so they are copied and sorted before comparing.
        foreach (string key in keys)
            list.Add(key);
        list.Sort();
        return list;
    }

    [Fact]
    public void PlaceAddedPoints_ConvertsSpecUnitsToFileUnits()
    {
        MvtSystem mvt = Read(WriteAsy());
        GuidePath path2 = (GuidePath)mvt.gpathsHash["path2"];

        // 30 inches is 2.5 feet, the file's units; the fixed point at 2.5 splits the path.
        UserSpec spec = new UserSpec("inch") { distanceBetweenPoints = 30, distanceunits = "inches", squeezeDistance = 6, squeezeunits = "inches", prefix = "P" };
        // The 6 inch squeeze likewise becomes 0.5 feet.
        mvt.placeAddedPoints(path2, spec, path2.length());

        // In the expected distances, 1.25 is halfway between 0 and the fixed point at 2.5, 8.75
        // and 6.25 are 2.5 feet apart, and 4.375 is halfway between 2.5 and 6.25, all within the
        // 10 foot path.
        Assert.Equal(new[] { "P_path2_0@1.25", "P_path2_1@8.75", "P_path2_2@6.25", "P_path2_3@4.375" }, Names(path2.addedPoints));
        // The second added point is written with its distance in feet, the file's units.
        Assert.Contains(" at path2 8.75", ((ControlPoint)path2.addedPoints[1]).ToString());
        // placeAddedPoints keeps the spec object itself on the path.
        Assert.Same(spec, path2.mUserSpec);
    }

    [Fact]
    public void SpecAndPointType_CreateAndDeleteKeepTablesAndListsInStep()
    {
        // The type table is static; clearing it lets the test show that Create adds
        // UserSpecDefault on its own.
        CPointType.sCpointTypes.Clear();
        ListView specs = new ListView();
        // Create stores the spec in sUserSpecs, adds an item to the given list view and registers
        // the UserSpecDefault point type.
        UserSpec.Create(new UserSpec("spec1") { distanceBetweenPoints = 10, prefix = "AP" }, specs);
        Assert.True(CPointType.sCpointTypes.ContainsKey("UserSpecDefault"));
        Assert.Same(UserSpec.sUserSpecs["spec1"], UserSpec.findbyname("spec1"));

        // delete removes the spec both from its list view and from the table findbyname reads,
        // which then returns null.
        UserSpec.delete("spec1", specs);
        Assert.Empty(specs.Items);
        Assert.Null(UserSpec.findbyname("spec1"));

        ListView types = new ListView();
        // The handle is created before the item is selected; the type's own list item is then
        // added and selected, and delete is called in that state.
        types.CreateControl();
        types.Items.Add(CPointType.sCpointTypes["UserSpecDefault"].mLvitem);
        types.Items[0].Selected = true;
        CPointType.delete("UserSpecDefault", types);
        Assert.Empty(types.Items);
        Assert.Null(CPointType.findbyname("UserSpecDefault"));
    }

    [Fact]
    public void DropSpecOnTwoWayLaneAndAgainWhileBusy_AddsPoints()
    {
        // Two paths along the same line, one each way: any point on it is as far from both.
        Directory.CreateDirectory(mDir);
        string file = Path.Combine(mDir, "lanes.asy");
        // The file has only a units line and two paths, east from 0 to 100 and west back along the
        // same line.
        File.WriteAllText(file, "UNITS Feet Seconds\n" +
            "GPATH name east type DefaultPath piece begx 0 begy 0 endx 100 endy 0\n" +
            "GPATH name west type DefaultPath piece begx 100 begy 0 endx 0 endy 0\n");
        using (FormMain form = new FormMain(file))
        {
            // Showing the form lays out ucPanel, so PointToScreen below maps to real screen
            // coordinates.
            form.Show();
            UserSpec.Create(new UserSpec("lanes") { distanceBetweenPoints = 10, distanceunits = "feet", squeezeDistance = 2, squeezeunits = "feet", prefix = "AP" }, form.lvuserspecs);

            // The middle of the line, 50 feet along, on the screen.
            PointF mid = new PointF(5000 * UCPanel.ZoomLevel + UCPanel.sScroll.X, UCPanel.sScroll.Y);
            Point screen = form.ucPanel.PointToScreen(Point.Round(mid));
            // The event carries screen coordinates and the dragged list item, as a drag from
            // lvuserspecs would.
            DragEventArgs e = new DragEventArgs(new DataObject(form.lvuserspecs.Items[0]), 0, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.Copy);
            // OnDragEnter and OnDragDrop are protected on Control, so reflection raises them on
            // the panel, with enter first as in a real drag.
            typeof(Control).GetMethod("OnDragEnter", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form.ucPanel, new object[] { e });
            MethodInfo drop = typeof(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic | BindingFlags.Instance);
            drop.Invoke(form.ucPanel, new object[] { e });
            // The worker stays busy until its completion is handled, so this drop comes while busy.
            drop.Invoke(form.ucPanel, new object[] { e });
            // Pumping messages lets the worker's completion run on this thread; one more DoEvents
            // then handles anything still queued after it goes idle.
            while (form.BackGroundWorkerGenerate.IsBusy)
                Application.DoEvents();
            Application.DoEvents();

            // At least one added point reaches the form's list, even though the drop landed on two
            // overlapping paths.
            Assert.NotEmpty(form.lvpnts_added.Items);
        }
    }
}
