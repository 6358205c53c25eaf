// The native types whose pointers Utilities takes; the native glue that fills them stays out (README).
struct IUnknown
{
}

struct IStream
{
}

struct _GUID
{
}
