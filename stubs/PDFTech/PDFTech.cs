// Stand-in for PDFTech, a commercial .NET PDF library that is not served. Only the members the kiosk
// calls; the work is handed on to the served package iTextSharp.LGPLv2.Core. A new document is bound
// to the path it is saved to and starts with one blank page; LoadPdf appends an existing PDF and its
// form. The licence string is stored as given and checked by nothing here.
// Units are PDF points; AddImage places the image's lower-left corner at x, y from the page's
// lower-left corner, drawn at one point per image pixel. Page numbers stay those of the loaded file
// until Save, which drops the deleted pages.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using iTextSharp.text.pdf;

namespace PDFTech;

public class PDFDocument
{
    private readonly string _path;
    private MemoryStream _output;

    public PDFDocument(string path)
    {
        _path = path;
        Pages = new PDFPages();
        CurrentPage = new PDFPage(this, 0);
        Pages.Items.Add(CurrentPage);
    }

    public static string License { get; set; }

    public PDFPages Pages { get; }
    public PDFPage CurrentPage { get; private set; }
    public PDFAcroForm AcroForm { get; private set; }
    public string Error { get; private set; } = "";

    internal PdfReader Reader { get; private set; }
    internal PdfStamper Stamper { get; private set; }

    /// <summary>Appends the pages and the form of the PDF at path. The stand-in loads one PDF, into a document whose blank page was deleted.</summary>
    public void LoadPdf(string path, string password)
    {
        if (Reader != null || Pages.Items.Count > 0)
        {
            throw new NotSupportedException("The PDFTech stand-in loads one PDF, into a document with no page.");
        }
        Reader = new PdfReader(File.ReadAllBytes(path));
        _output = new MemoryStream();
        Stamper = new PdfStamper(Reader, _output);
        AcroForm = new PDFAcroForm(this);
        for (int i = 1; i <= Reader.NumberOfPages; i++)
        {
            Pages.Items.Add(new PDFPage(this, i));
        }
        CurrentPage = Pages.Items[0];
    }

    internal PDFPage PageOf(int number) => Pages.Items.FirstOrDefault(p => p.Number == number);

    /// <summary>Writes the document to the path it was made for; on failure Error tells why.</summary>
    public bool Save()
    {
        try
        {
            if (Stamper == null)
            {
                Error = "The PDFTech stand-in saves only a loaded PDF.";
                return false;
            }
            Stamper.Close();
            Stamper = null;
            var kept = Pages.Items.Select(p => p.Number).ToList();
            var reader = new PdfReader(_output.ToArray());
            if (kept.Count < reader.NumberOfPages)
            {
                reader.SelectPages(kept);
            }
            using (var file = new FileStream(_path, FileMode.Create))
            {
                new PdfStamper(reader, file).Close();
            }
            return true;
        }
        catch (Exception ex)
        {
            Error = ex.Message;
            return false;
        }
    }
}

public class PDFPages
{
    internal List<PDFPage> Items { get; } = new();

    public void Delete(PDFPage page) => Items.Remove(page);
}

public class PDFPage
{
    internal PDFPage(PDFDocument document, int number)
    {
        Number = number;
        Body = new PDFCanvas(document, number);
    }

    /// <summary>The page's number in the loaded file; 0 for the blank page of a new document.</summary>
    internal int Number { get; }

    public PDFCanvas Body { get; }
}

public class PDFCanvas
{
    private readonly PDFDocument _document;
    private readonly int _page;

    internal PDFCanvas(PDFDocument document, int page)
    {
        _document = document;
        _page = page;
    }

    public void AddImage(PDFImage image, double x, double y)
    {
        using var ms = new MemoryStream();
        image.Image.Save(ms, ImageFormat.Png);
        var pdfImage = iTextSharp.text.Image.GetInstance(ms.ToArray());
        pdfImage.ScaleAbsolute(image.Image.Width, image.Image.Height);
        pdfImage.SetAbsolutePosition((float)x, (float)y);
        _document.Stamper.GetOverContent(_page).AddImage(pdfImage);
    }
}

public class PDFImage
{
    public PDFImage(Image image) => Image = image;

    internal Image Image { get; }
}

public class PDFAcroForm
{
    private readonly PDFDocument _document;

    internal PDFAcroForm(PDFDocument document) => _document = document;

    private AcroFields Form => _document.Stamper.AcroFields;

    /// <summary>The field of that name, a PDFEdit for a text field; Nothing when the form has none.</summary>
    public PDFCustomAnnotation Fields(string name)
    {
        if (!Form.Fields.ContainsKey(name))
        {
            return null;
        }
        return Form.GetFieldType(name) == AcroFields.FIELD_TYPE_TEXT
            ? new PDFEdit(_document, name)
            : new PDFCustomAnnotation(_document, name);
    }

    public ICollection<string> RadioGroups =>
        Form.Fields.Keys.Cast<string>().Where(k => Form.GetFieldType(k) == AcroFields.FIELD_TYPE_RADIOBUTTON).ToList();

    public bool FlattenFormFields
    {
        set => _document.Stamper.FormFlattening = value;
    }
}

/// <summary>A form field's widget: its box and the page it stands on.</summary>
public class PDFCustomAnnotation
{
    internal PDFCustomAnnotation(PDFDocument document, string name)
    {
        Document = document;
        Name = name;
        var position = document.Stamper.AcroFields.GetFieldPositions(name);
        if (position != null && position.Length >= 5)
        {
            Owner = document.PageOf((int)position[0]);
            Box = new RectangleF(position[1], position[2], position[3] - position[1], position[4] - position[2]);
        }
    }

    internal PDFDocument Document { get; }
    internal string Name { get; }

    public RectangleF Box { get; }
    public PDFPage Owner { get; }
}

public class PDFEdit : PDFCustomAnnotation
{
    internal PDFEdit(PDFDocument document, string name)
        : base(document, name)
    {
    }

    public string Text
    {
        set => Document.Stamper.AcroFields.SetField(Name, value);
    }
}
