// DAO (Microsoft DAO / ACE の型ライブラリ) の DAO.Database の代わり (stand-in)。宣言だけ:
// 003 の PdfToMdb の引数の型として名前があればよい。中身はなく、データベースは開けない。
namespace DAO
{
    public interface Database
    {
    }
}
