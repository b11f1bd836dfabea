/*
 * Runs one set of photo-browse tests against two form classes that share control names. Each test
 * shows the form, finds controls by name and clicks buttons, then compares the employee ID box and
 * one pixel of the photo with the seeded PHOTO1 images. Tests that change PHOTO1 read the old
 * value first and write it back in finally.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Xunit;
using static Parts.Tests.FormDriver;

namespace Parts.Tests
{
    /// <summary>
    /// Each derived class only fixes T, so xUnit runs every test below once per form.
    /// </summary>
    public class CSharpTut5Tests : PhotoBrowseTests<CSharp_Tut5.frmSearch> { }

    public class JSharpTut5Tests : PhotoBrowseTests<JSharp_Tut5.frmSearch> { }

    // Employee browse with photo: the jobs of parts 003 and 012, whose forms share their names.
    public abstract class PhotoBrowseTests<T> where T : Form, new()
    {
        /// <summary>
        /// T is only known as a Form, so SavePictureToDB is found and called by reflection, and its
        /// result is unboxed to bool; GetMethod with just a name finds public methods only.
        /// </summary>
        static bool SavePictureToDB(T form, string file) => (bool)typeof(T).GetMethod("SavePictureToDB").Invoke(form, new object[] { file });

        /// <summary>
        /// The test images are one colour throughout, so pixel (1, 1) identifies them; this throws
        /// when the box holds no image.
        /// </summary>
        static Color Photo(Form form) => ((Bitmap)Get<PictureBox>(form, "photo").Image).GetPixel(1, 1);

        // A one-colour bitmap file, as a user would pick in the dialog.
        public static string ImageFile(Color color, ImageFormat format, string extension)
        {
            // The file name comes from the colour's name, so calls with the same colour and
            // extension overwrite one file.
            string path = Path.Combine(Path.GetTempPath(), "photo-" + color.Name + extension);
            using (var image = new Bitmap(4, 4))
            {
                using (var g = Graphics.FromImage(image)) g.Clear(color);
                image.Save(path, format);
            }
            return path;
        }

        [Fact]
        public void FindAndMovesShowThePhotoOfTheRowShown()
        {
            var form = Show<T>();
            Click(form, "cmdFind");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            // The seeded photos are red for 101, green (0, 160, 0) for 102 and purple for the last
            // row.
            Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), Photo(form).ToArgb());
            Click(form, "cmdNavigate2");
            Assert.Equal("102", Text(form, "txtEmployeeID"));
            Assert.Equal(Color.FromArgb(0, 160, 0).ToArgb(), Photo(form).ToArgb());
            Click(form, "cmdNavigate3");
            Assert.Equal(Color.FromArgb(128, 0, 128).ToArgb(), Photo(form).ToArgb());
            Click(form, "cmdNavigate1");
            Click(form, "cmdNavigate0");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            form.Dispose();
        }

        [Fact]
        public void SaveStoresTheChosenImageForTheEmployeeShown()
        {
            object before = Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 102");
            var form = Show<T>();
            Click(form, "cmdFind");
            Click(form, "cmdNavigate2");
            string file = ImageFile(Color.Cyan, ImageFormat.Bmp, ".bmp");
            try
            {
                Assert.True(SavePictureToDB(form, file));
                // The stored bytes must equal the file exactly, so the image is stored as the
                // file's bytes and not re-encoded.
                Assert.Equal(File.ReadAllBytes(file), (byte[])Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 102"));
                // Clearing and finding again reloads the rows, so the cyan pixel shows the saved
                // photo is read back from the table.
                Click(form, "cmdClearFields");
                Click(form, "cmdFind");
                Click(form, "cmdNavigate2");
                Assert.Equal(Color.Cyan.ToArgb(), Photo(form).ToArgb());
                Get<TextBox>(form, "txtEmployeeID").Text = "999";
                Assert.False(SavePictureToDB(form, file));
            }
            finally
            {
                Sql("UPDATE EMPLOYEE SET PHOTO1 = :p0 WHERE EMPLOYEE_ID = 102", before);
                form.Dispose();
            }
        }

        [Fact]
        public void ClearHidesThePhotoAndEmptiesTheRows()
        {
            var form = Show<T>();
            Click(form, "cmdFind");
            Click(form, "cmdClearFields");
            Assert.False(Get<PictureBox>(form, "photo").Visible);
            Assert.Equal("", Text(form, "txtEmployeeID"));
            Click(form, "cmdFind");
            Click(form, "cmdNavigate3");
            Assert.Equal("105", Text(form, "txtEmployeeID"));
            // Five rows, not ten, means a second Find replaces the earlier rows instead of adding
            // to them.
            Assert.Equal(5, BindingCount(form));
            form.Dispose();
        }

        [Fact]
        public void MovesBeforeFindOrAfterClearAndAFailedFindLeaveTheFormUsable()
        {
            var form = FindAfterMovesAndAFailedFind<T>("EMPLOYEE");
            Click(form, "cmdClearFields");
            // After Clear no row is bound, so every move must leave the ID box empty without
            // throwing.
            foreach (string move in new[] { "cmdNavigate0", "cmdNavigate1", "cmdNavigate2", "cmdNavigate3" })
                Click(form, move);
            Assert.Equal("", Text(form, "txtEmployeeID"));
            form.Dispose();
        }

        [Fact]
        public void AnEmployeeWithoutPhotoShowsAnEmptyPicture()
        {
            object before = Sql("SELECT PHOTO1 FROM EMPLOYEE WHERE EMPLOYEE_ID = 101");
            Sql("UPDATE EMPLOYEE SET PHOTO1 = NULL WHERE EMPLOYEE_ID = 101");
            var form = Show<T>();
            try
            {
                Click(form, "cmdFind");
                // A NULL PHOTO1 gives no image, and moving back to 101 clears the picture again
                // instead of keeping the photo of 102.
                Assert.Null(Get<PictureBox>(form, "photo").Image);
                Click(form, "cmdNavigate2");
                Assert.Equal(Color.FromArgb(0, 160, 0).ToArgb(), Photo(form).ToArgb());
                Click(form, "cmdNavigate0");
                Assert.Null(Get<PictureBox>(form, "photo").Image);
            }
            finally
            {
                Sql("UPDATE EMPLOYEE SET PHOTO1 = :p0 WHERE EMPLOYEE_ID = 101", before);
                form.Dispose();
            }
        }

        /// <summary>
        /// The data set is fetched by its name, ds, because T exposes no typed field to read it
        /// through.
        /// </summary>
        static int BindingCount(Form form) => form.BindingContext[Get<System.Data.DataSet>(form, "ds"), "EMPLOYEE"].Count;

        [Fact]
        public void CloseDisposesTheForm() => AssertCloseDisposes<T>();
    }
}
