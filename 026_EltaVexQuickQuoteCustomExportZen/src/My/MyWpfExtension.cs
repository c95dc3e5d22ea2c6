namespace EltaVex.QuickQuote.CustomExport.Zendevio.My
{
}
