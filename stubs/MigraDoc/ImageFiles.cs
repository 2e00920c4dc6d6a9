// Stand-in: MigraDoc 1.3x's Paragraph.AddImage(file name), which MigraDocCore replaced by image sources.
// It hands on to MigraDocCore's ImageSource and PdfSharpCore's ImageSharp loader. The file is read only
// when the image is laid out, so MigraDocCore's DdlReader (which first adds an image with an empty name)
// can read \image("file") back; the file name is kept as the image's Name so that DdlWriter writes it.
using System;
using System.IO;
using MigraDocCore.DocumentObjectModel.MigraDoc.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel.Shapes;
using PdfSharpCore.Utils;
using SixLabors.ImageSharp.PixelFormats;

namespace MigraDocCore.DocumentObjectModel
{
    public static class ImageFileExtensions
    {
        public static Image AddImage(this Paragraph paragraph, string fileName)
        {
            ImageFileSource.Install();
            global::MigraDoc.Rendering.FontResolution.Install();
            Image image = paragraph.AddImage(ImageSource.FromFile(fileName, ImageFileSource.Quality));
            image.SetValue("Name", fileName);
            return image;
        }
    }

    /// <summary>Image source that reads its file on first use.</summary>
    public class ImageFileSource : ImageSharpImageSource<Rgba32>
    {
        internal const int Quality = 75;

        /// <summary>Makes MigraDocCore read image files through this source, unless the program set one.</summary>
        public static void Install()
        {
            if (ImageSource.ImageSourceImpl == null) ImageSource.ImageSourceImpl = new ImageFileSource();
        }

        protected override ImageSource.IImageSource FromFileImpl(string path, int? quality)
        {
            return new LazyImage(path, () => base.FromFileImpl(path, quality ?? Quality));
        }

        private sealed class LazyImage : ImageSource.IImageSource
        {
            private readonly string mPath;
            private readonly Func<ImageSource.IImageSource> mLoad;
            private ImageSource.IImageSource mImage;

            public LazyImage(string path, Func<ImageSource.IImageSource> load)
            {
                mPath = path;
                mLoad = load;
            }

            private ImageSource.IImageSource Loaded => mImage ?? (mImage = mLoad());
            public int Width => Loaded.Width;
            public int Height => Loaded.Height;
            public string Name => mPath;
            public bool Transparent => Loaded.Transparent;
            public void SaveAsJpeg(MemoryStream ms) => Loaded.SaveAsJpeg(ms);
            public void SaveAsPdfBitmap(MemoryStream ms) => Loaded.SaveAsPdfBitmap(ms);
        }
    }
}
