select rkv_id, Unterscheidung, geschossflaeche, mittlere_geschosshoehe,
    null as behFlaeche, null as durchschnittlicheRaumhoehe, null as BGFbeheizt
from qrr_geschoss where rkv_id like @rkvid order by rkv_id
