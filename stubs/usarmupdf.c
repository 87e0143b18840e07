/* Stand-in for usarmupdf.dll, the Windows DLL that Form1.vb asks for page counts and that can't be
   had here. It exports the one function the program calls, NumPagsInPdf (reached from the alias
   "NumPagsInPdf@4" through the dllmap in PagesInPdfs.exe.config), and hands the work to MuPDF. */
#include <mupdf/fitz.h>
#include <mupdf/pdf.h>

/* Returns the number of pages of the PDF at fichpdf (a UTF-8 path), or -1 when it can't be read as a
   PDF. */
int NumPagsInPdf(const char *fichpdf)
{
    fz_context *ctx = fz_new_context(NULL, NULL, FZ_STORE_DEFAULT);
    pdf_document *doc = NULL;
    int pages = -1;

    if (ctx == NULL)
        return -1;
    fz_try(ctx)
    {
        doc = pdf_open_document(ctx, fichpdf);
        pages = pdf_count_pages(ctx, doc);
    }
    fz_always(ctx)
        pdf_drop_document(ctx, doc);
    fz_catch(ctx)
        pages = -1;
    fz_drop_context(ctx);
    return pages;
}
