Namespace Catalogs.CMS


End Namespace
