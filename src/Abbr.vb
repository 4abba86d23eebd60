''' <summary>
''' Splits a free-form street string into a leading direction, a name, a street-type suffix and a
''' trailing direction, and rewrites the suffix as a standard abbreviation. Both constructors build
''' abbr_table first, because abbr reads it; the one-argument constructor also parses its input at
''' once. abbr lowercases the input and splits it on spaces. It peels a direction off the front and
''' then the back, tests the last remaining word against a comma-delimited suffix list, and maps
''' that word through abbr_table. Each call overwrites the parts, which are readable through the
''' properties and also returned as one tilde-separated string.
''' </summary>
Public Class Abbr
    ''' <summary>
    ''' One string of ",variant&gt;standard," entries, filled by InitAbbrTable from both
    ''' constructors before any parse runs; abbr looks suffixes up in it by substring search.
    ''' </summary>
    Private abbr_table As String
    ''' <summary>
    ''' The assembled street; abbr does not clear it at the start but always reassigns it before
    ''' returning.
    ''' </summary>
    Private m_ful As String = ""
    Private m_pre As String = ""
    Private m_nme As String = ""
    Private m_sfx As String = ""
    Private m_pst As String = ""

    Public ReadOnly Property ful() As String
        Get
            Return m_ful
        End Get
    End Property
    Public ReadOnly Property pre() As String
        Get
            Return m_pre
        End Get
    End Property
    Public ReadOnly Property nme() As String
        Get
            Return m_nme
        End Get
    End Property
    Public ReadOnly Property sfx() As String
        Get
            Return m_sfx
        End Get
    End Property
    Public ReadOnly Property pst() As String
        Get
            Return m_pst
        End Get
    End Property


    ''' <summary>
    ''' Worked trace: "n main street" splits to n/main/street, so the prefix becomes "n" and two
    ''' words remain. The trailing test needs more than two words and is skipped. "street" is in the
    ''' suffix list and maps to "st" through the table, leaving the name "main". The parts come out
    ''' as N, Main, St and "", ful is "N Main St", and the return value is "N Main St~N~Main~St~".
    ''' </summary>
    Public Function abbr(ByVal data As String) As String
        ' Clears the parts from any earlier call so that directions or a suffix never carry over.
        m_pre = ""
        m_nme = ""
        m_sfx = ""
        m_pst = ""
        Dim data_array() As String

        Dim trimdata As String = data.Trim().ToLower()

        ' Splitting on a single space character turns runs of spaces into empty entries, and those
        ' entries count toward the length tests below.
        data_array = trimdata.Split(New [Char]() {" "c})
        ' With one word, or empty input, no direction or suffix is split off: "broadway" becomes
        ' the name "Broadway".
        If data_array.Length < 2 Then
            m_nme = Join(data_array, " ").Trim()
        Else
            Dim foundpre As Boolean = False
            ' More than two words are required, so a two-word input such as "n main" keeps its
            ' direction in the name ("N Main"); only the digit rule further down splits two words.
            If data_array.Length > 2 _
                AndAlso (data_array(0) = "e" _
                    Or data_array(0) = "w" _
                    Or data_array(0) = "n" _
                    Or data_array(0) = "s" _
                    Or data_array(0) = "ne" _
                    Or data_array(0) = "se" _
                    Or data_array(0) = "nw" _
                    Or data_array(0) = "sw") _
                Then
                m_pre = data_array(0)
                ' Blanking the slot, rejoining and trimming, then splitting again removes the word
                ' and shifts the remaining indexes down, so last_idx must be recomputed
                ' afterwards.
                data_array(0) = ""
                data = Join(data_array, " ").Trim()
                data_array = data.Split(New [Char]() {" "c})
                ' Keeps the two-word prefix rule below from taking a second leading direction.
                foundpre = True
            End If

            Dim foundpst As Boolean = False
            ' Computed after any prefix removal. "n main st e" first loses "n", then still has
            ' three words, so "e" becomes the postfix and the result is "N Main St E".
            Dim last_idx As Integer = data_array.Length - 1
            ' Because this is tested after the prefix is removed, "n main e" drops to two words
            ' and skips this test; "e" then stays in the name, giving "N Main E".
            If data_array.Length > 2 _
                AndAlso (data_array(last_idx) = "e" _
                    Or data_array(last_idx) = "w" _
                    Or data_array(last_idx) = "n" _
                    Or data_array(last_idx) = "s" _
                    Or data_array(last_idx) = "ne" _
                    Or data_array(last_idx) = "se" _
                    Or data_array(last_idx) = "nw" _
                    Or data_array(last_idx) = "sw") _
                Then
                m_pst = data_array(last_idx)
                data_array(last_idx) = ""
                data = Join(data_array, " ").Trim()
                data_array = data.Split(New [Char]() {" "c})
                foundpst = True
            End If

            'dir with no street name.
            last_idx = data_array.Length - 1

            ' And evaluates every operand, so Substring runs even when the length test fails. Here
            ' the leading direction is kept as the prefix: "n 5th" gives name "5th" and prefix N.
            If foundpre = False _
             And data_array.Length = 2 _
             And IsNumeric(data_array(last_idx).Substring(0, 1)) _
             And (data_array(0) = "e" _
             Or data_array(0) = "w" _
             Or data_array(0) = "n" _
             Or data_array(0) = "s" _
             Or data_array(0) = "ne" _
             Or data_array(0) = "se" _
             Or data_array(0) = "nw" _
             Or data_array(0) = "sw") _
            Then
                m_pre = data_array(0)
                data_array(0) = ""
                data = Join(data_array, " ").Trim()
                data_array = data.Split(New [Char]() {" "c})
            End If

            'dir with no street name.
            last_idx = data_array.Length - 1
            ' Mirror of the rule above for a direction after a numbered name: "5th n" gives name
            ' "5th" and postfix N, but "main n" stays whole as the name "Main N".
            If foundpst = False _
             And data_array.Length = 2 _
             And IsNumeric(data_array(0).Substring(0, 1)) _
             And (data_array(last_idx) = "e" _
             Or data_array(last_idx) = "w" _
             Or data_array(last_idx) = "n" _
             Or data_array(last_idx) = "s" _
             Or data_array(last_idx) = "ne" _
             Or data_array(last_idx) = "se" _
             Or data_array(last_idx) = "nw" _
             Or data_array(last_idx) = "sw") _
            Then
                m_pst = data_array(last_idx)
                data_array(last_idx) = ""
                data = Join(data_array, " ").Trim()
                data_array = data.Split(New [Char]() {" "c})
            End If


            ' At least two words must remain, so a lone word such as "street" stays the name. The
            ' list is wrapped in commas, so the search matches only a whole entry: "st" finds
            ' ",st," and never the inside of ",str,".
            last_idx = data_array.Length - 1
            'sometimes someone puts in the street name to the sfx field.
            'else do not chaeck for sfx on streets.
            If ((data_array.Length >= 2) _
                AndAlso _
                ((",allee,alley,ally,aly,anex,annex,annx,anx,arc,arcade,av,ave,aven,avenida,avenu,avenue,avn,avnue,bayoo,bayou,bch,beach,bend,bg,bgs,blf,blfs,bluf,bluff,bluffs,blvd,bnd,bot,bottm,bottom,boul,boulevard,boulv,br,branch,brdge,brg,bridge,brk,brks,brnch,brook,brooks,btm,burg,burgs,byp,bypa,bypas,bypass,byps,byu,calle,cam,caminito,camino,camp,canyn,canyon,cape,causeway,causway,cen,cent,center,centers,centr,centre,cer,cerrada,cir,circ,circl,circle,circles,circulo,cirs,ck,clb,clf,clfs,cliff,cliffs,cll,club,cmn,cmp,cmt,cnter,cntr,cnyn,common,cor,corner,corners,cors,course,court,courts,cove,coves,cp,cpe,cr,crcl,crcle,crecent,creek,cres,crescent,cresent,crest,crk,crossing,crossroad,crscnt,crse,crsent,crsnt,crssing,crssng,crst,crt,cswy,ct,ctr,ctrs,cts,curv,curve,cv,cvs,cyn,dale,dam,div,divide,dl,dm,dr,driv,drive,drives,drs,drv,dv,dvd,ent,entrada,est,estate,estates,ests,exp,expr,express,expressway,expw,expy,ext,extension,extensions,extn,extnsn,exts,fall,falls,ferry,field,fields,flat,flats,fld,flds,fls,flt,flts,ford,fords,forest,forests,forg,forge,forges,fork,forks,fort,frd,frds,freeway,freewy,frg,frgs,frk,frks,frry,frst,frt,frway,frwy,fry,ft,fwy,garden,gardens,gardn,gateway,gatewy,gatway,gdn,gdns,glen,glens,gln,glns,grden,grdn,grdns,green,greens,grn,grns,grov,grove,groves,grv,grvs,gtway,gtwy,harb,harbor,harbors,harbr,haven,havn,hbr,hbrs,height,heights,hgts,highway,highwy,hill,hills,hiway,hiwy,hl,hllw,hls,hollow,hollows,holw,holws,hrbor,ht,hts,hvn,hway,hwy,inlet,inlt,is,island,islands,isle,isles,islnd,islnds,iss,jct,jction,jctn,jctns,jcts,junction,junctions,junctn,juncton,key,keys,knl,knls,knol,knoll,knolls,ky,kys,la,lake,lakes,land,landing,lane,lanes,lck,lcks,ldg,ldge,lf,lgt,lgts,light,lights,lk,lks,ln,lndg,lndng,loaf,lock,locks,lodg,lodge,loop,loops,mall,manor,manors,mdw,mdws,meadow,meadows,medows,mews,mill,mills,mission,missn,ml,mls,mnr,mnrs,mnt,mntain,mntn,mntns,motorway,mount,mountain,mountains,mountin,msn,mssn,mt,mtin,mtn,mtns,mtwy,nck,neck,opas,orch,orchard,orchrd,oval,overpass,ovl,park,parks,parkway,parkways,parkwy,paseo,pass,passage,path,paths,pike,pikes,pine,pines,pk,pkway,pkwy,pkwys,pky,pl,pla,place,placita,plain,plaines,plains,plaza,pln,plns,plz,plza,pne,pnes,point,points,port,ports,pr,prairie,prarie,prk,prr,prt,prts,psge,pso,pt,pts,rad,radial,radiel,radl,ramp,ranch,ranches,rancho,rapid,rapids,rch,rd,rdg,rdge,rdgs,rds,rest,ridge,ridges,riv,river,rivr,rnch,rnchs,road,roads,route,row,rpd,rpds,rst,rte,rue,run,rvr,shl,shls,shoal,shoals,shoar,shoars,shore,shores,shr,shrs,skwy,skyway,smt,spg,spgs,spng,spngs,spring,springs,sprng,sprngs,spur,spurs,sq,sqr,sqre,sqrs,sqs,squ,square,squares,st,sta,station,statn,stn,str,stra,strav,strave,straven,stravenue,stravn,stream,street,streets,streme,strm,strt,strvn,strvnue,sts,sumit,sumitt,summit,ter,terr,terrace,throughway,tpk,tpke,tr,trace,traces,track,tracks,trafficway,trail,trails,trak,trce,trfy,trk,trks,trl,trls,trnpk,trpk,trwy,tunel,tunl,tunls,tunnel,tunnels,tunnl,turnpike,turnpk,un,underpass,union,unions,uns,upas,valley,valleys,vally,vdct,ver,vereda,via,viadct,viaduct,view,views,vill,villag,village,villages,ville,villg,villiage,vis,vist,vista,vl,vlg,vlgs,vlly,vly,vlys,vst,vsta,vw,vws,walk,walks,wall,way,ways,well,wells,wl,wls,wy,xing,xrd,".IndexOf("," + data_array(last_idx) + ",")) <> -1)) _
             Then
                'strip out any possible sfx
                m_sfx = data_array(last_idx)
                ' Blanking rather than removing the slot leaves a trailing space after the Join
                ' below, which its Trim removes.
                data_array(last_idx) = ""


                ' The "," + word + ">" pattern matches only a key, never a value, because every
                ' value is followed by a comma. A word that is in the list but is not a key, such
                ' as "cmt" or "cll", is kept as typed.
                Dim dex As Integer = Me.abbr_table.IndexOf("," + m_sfx + ">")
                If dex <> -1 Then
                    ' Skips past the word and the two delimiters around it. For "street" the
                    ' search lands on "st", and the next comma ends the value.
                    dex = dex + m_sfx.Length + 2
                    Dim ldex As Integer = Me.abbr_table.IndexOf(",", dex)
                    ' An empty value would leave the suffix as the original word.
                    If ldex > dex Then
                        m_sfx = Me.abbr_table.Substring(dex, ldex - dex)
                    End If
                End If
            End If
            ' Whatever words remain form the name.
            m_nme = Join(data_array, " ").Trim()
        End If

        ' Directions are uppercased, while the name and suffix are title-cased word by word.
        m_pre = m_pre.ToUpper()
        m_nme = CStr(Proper(m_nme))
        m_sfx = CStr(Proper(m_sfx))
        m_pst = m_pst.ToUpper()
        ' The inner Trims drop the spaces that empty parts leave behind: with only a name, "
        ' Broadway " becomes "Broadway".
        Me.m_ful = Trim(Trim(m_pre + " " + Trim(m_nme + " " + m_sfx) + " " + m_pst))

        ' Empty parts keep their slot, so a bare name returns "Broadway~~Broadway~~" and callers
        ' can split it on "~" into five fields.
        Return m_ful + "~" + m_pre + "~" + m_nme + "~" + m_sfx + "~" + m_pst
    End Function

    ''' <summary>
    ''' Capitalizes the first character of each space-separated word and lowercases the rest.
    ''' Because no return type is declared it returns Object, which is why the callers wrap it in
    ''' CStr.
    ''' </summary>
    Public Function Proper(ByVal s As String)
        Dim data As String = ""
        Dim ss() As String = Split(s, " ")

        Dim i As Integer = 0
        Do While i <= UBound(ss)
            ' Left and Mid accept empty words, so empty entries from doubled spaces pass through
            ' unchanged; a word that starts with a digit, such as "5th", keeps its case.
            ss(i) = UCase(Left(ss(i), 1)) + LCase(Mid(ss(i), 2))
            i = i + 1
        Loop

        data = Join(ss, " ")

        Return data
    End Function


    ''' <summary>
    ''' Every entry is both preceded and followed by a comma, which lets abbr find a key with "," +
    ''' key + "&gt;" and find the end of its value at the next comma. "vista" appears twice; IndexOf
    ''' takes the first, and both map to "vis".
    ''' </summary>
    Private Sub InitAbbrTable()
        Dim bu As New System.Text.StringBuilder()
        bu.Append(",allee>aly,alley>aly,ally>aly,aly>aly,anex>anx,annex>anx,annx>anx,anx>anx,arc>arc,")
        bu.Append("arcade>arc,av>ave,ave>ave,aven>ave,avenu>ave,avenue>ave,avn>ave,avnue>ave,bayoo>byu,")
        bu.Append("bayou>byu,bch>bch,beach>bch,bend>bnd,bnd>bnd,blf>blf,bluf>blf,bluff>blf,bluffs>blfs,")
        bu.Append("bot>btm,bottm>btm,bottom>btm,btm>btm,blvd>blvd,boul>blvd,boulevard>blvd,boulv>blvd,br>br,")
        bu.Append("branch>br,brnch>br,brdge>brg,brg>brg,bridge>brg,brk>brk,brook>brk,brooks>brks,burg>bg,")
        bu.Append("burgs>bgs,byp>byp,bypa>byp,bypas>byp,bypass>byp,byps>byp,camp>cp,cmp>cp,cp>cp,")
        bu.Append("canyn>cyn,canyon>cyn,cnyn>cyn,cyn>cyn,cape>cpe,cpe>cpe,causeway>cswy,causway>cswy,cswy>cswy,")
        bu.Append("cen>ctr,cent>ctr,center>ctr,centr>ctr,centre>ctr,cnter>ctr,cntr>ctr,ctr>ctr,centers>ctrs,")
        bu.Append("cir>cir,circ>cir,circl>cir,circle>cir,crcl>cir,crcle>cir,circles>cirs,clf>clf,cliff>clf,")
        bu.Append("clfs>clfs,cliffs>clfs,clb>clb,club>clb,common>cmn,cor>cor,corner>cor,corners>cors,cors>cors,")
        bu.Append("course>crse,crse>crse,court>ct,crt>ct,ct>ct,courts>cts,cts>cts,cove>cv,cv>cv,")
        bu.Append("coves>cvs,ck>crk,cr>crk,creek>crk,crk>crk,crecent>cres,cres>cres,crescent>cres,cresent>cres,")
        bu.Append("crscnt>cres,crsent>cres,crsnt>cres,crest>crst,crossing>xing,crssing>xing,crssng>xing,xing>xing,crossroad>xrd,")
        bu.Append("curve>curv,dale>dl,dl>dl,dam>dm,dm>dm,div>dv,divide>dv,dv>dv,dvd>dv,")
        bu.Append("dr>dr,driv>dr,drive>dr,drv>dr,drives>drs,est>est,estate>est,estates>ests,ests>ests,")
        bu.Append("exp>expy,expr>expy,express>expy,expressway>expy,expw>expy,expy>expy,ext>ext,extension>ext,extn>ext,")
        bu.Append("extnsn>ext,extensions>exts,exts>exts,fall>fall,falls>fls,fls>fls,ferry>fry,frry>fry,fry>fry,")
        bu.Append("field>fld,fld>fld,fields>flds,flds>flds,flat>flt,flt>flt,flats>flts,flts>flts,ford>frd,")
        bu.Append("frd>frd,fords>frds,forest>frst,forests>frst,frst>frst,forg>frg,forge>frg,frg>frg,forges>frgs,")
        bu.Append("fork>frk,frk>frk,forks>frks,frks>frks,fort>ft,frt>ft,ft>ft,freeway>fwy,freewy>fwy,")
        bu.Append("frway>fwy,frwy>fwy,fwy>fwy,garden>gdn,gardn>gdn,gdn>gdn,grden>gdn,grdn>gdn,gardens>gdns,")
        bu.Append("gdns>gdns,grdns>gdns,gateway>gtwy,gatewy>gtwy,gatway>gtwy,gtway>gtwy,gtwy>gtwy,glen>gln,gln>gln,")
        bu.Append("glens>glns,green>grn,grn>grn,greens>grns,grov>grv,grove>grv,grv>grv,groves>grvs,harb>hbr,")
        bu.Append("harbor>hbr,harbr>hbr,hbr>hbr,hrbor>hbr,harbors>hbrs,haven>hvn,havn>hvn,hvn>hvn,height>hts,")
        bu.Append("heights>hts,hgts>hts,ht>hts,hts>hts,highway>hwy,highwy>hwy,hiway>hwy,hiwy>hwy,hway>hwy,")
        bu.Append("hwy>hwy,hill>hl,hl>hl,hills>hls,hls>hls,hllw>holw,hollow>holw,hollows>holw,holw>holw,")
        bu.Append("holws>holw,inlet>inlt,inlt>inlt,is>is,island>is,islnd>is,islands>iss,islnds>iss,iss>iss,")
        bu.Append("isle>isle,isles>isle,jct>jct,jction>jct,jctn>jct,junction>jct,junctn>jct,juncton>jct,jctns>jcts,")
        bu.Append("jcts>jcts,junctions>jcts,key>ky,ky>ky,keys>kys,kys>kys,knl>knl,knol>knl,knoll>knl,")
        bu.Append("knls>knls,knolls>knls,lake>lk,lk>lk,lakes>lks,lks>lks,land>land,landing>lndg,lndg>lndg,")
        bu.Append("lndng>lndg,la>ln,lane>ln,lanes>ln,ln>ln,lgt>lgt,light>lgt,lights>lgts,lf>lf,")
        bu.Append("loaf>lf,lck>lck,lock>lck,lcks>lcks,locks>lcks,ldg>ldg,ldge>ldg,lodg>ldg,lodge>ldg,")
        bu.Append("loop>loop,loops>loop,mall>mall,manor>mnr,mnr>mnr,manors>mnrs,mnrs>mnrs,mdw>mdw,meadow>mdw,")
        bu.Append("mdws>mdws,meadows>mdws,medows>mdws,mews>mews,mill>ml,ml>ml,mills>mls,mls>mls,mission>msn,")
        bu.Append("missn>msn,msn>msn,mssn>msn,motorway>mtwy,mnt>mt,mount>mt,mt>mt,mntain>mtn,mntn>mtn,")
        bu.Append("mountain>mtn,mountin>mtn,mtin>mtn,mtn>mtn,mntns>mtns,mountains>mtns,nck>nck,neck>nck,orch>orch,")
        bu.Append("orchard>orch,orchrd>orch,oval>oval,ovl>oval,overpass>opas,park>park,pk>park,prk>park,parks>park,")
        bu.Append("parkway>pkwy,parkwy>pkwy,pkway>pkwy,pkwy>pkwy,pky>pkwy,parkways>pkwy,pkwys>pkwy,pass>pass,passage>psge,")
        bu.Append("path>path,paths>path,pike>pike,pikes>pike,pine>pne,pines>pnes,pnes>pnes,pl>pl,place>pl,")
        bu.Append("plain>pln,pln>pln,plaines>plns,plains>plns,plns>plns,plaza>plz,plz>plz,plza>plz,point>pt,")
        bu.Append("pt>pt,points>pts,pts>pts,port>prt,prt>prt,ports>prts,prts>prts,pr>pr,prairie>pr,")
        bu.Append("prarie>pr,prr>pr,rad>radl,radial>radl,radiel>radl,radl>radl,ramp>ramp,ranch>rnch,ranches>rnch,")
        bu.Append("rnch>rnch,rnchs>rnch,rapid>rpd,rpd>rpd,rapids>rpds,rpds>rpds,rest>rst,rst>rst,rdg>rdg,")
        bu.Append("rdge>rdg,ridge>rdg,rdgs>rdgs,ridges>rdgs,riv>riv,river>riv,rivr>riv,rvr>riv,rd>rd,")
        bu.Append("road>rd,rds>rds,roads>rds,route>rte,row>row,rue>rue,run>run,shl>shl,shoal>shl,")
        bu.Append("shls>shls,shoals>shls,shoar>shr,shore>shr,shr>shr,shoars>shrs,shores>shrs,shrs>shrs,skyway>skwy,")
        bu.Append("spg>spg,spng>spg,spring>spg,sprng>spg,spgs>spgs,spngs>spgs,springs>spgs,sprngs>spgs,spur>spur,")
        bu.Append("spurs>spur,sq>sq,sqr>sq,sqre>sq,squ>sq,square>sq,sqrs>sqs,squares>sqs,sta>sta,")
        bu.Append("station>sta,statn>sta,stn>sta,stra>stra,strav>stra,strave>stra,straven>stra,stravenue>stra,stravn>stra,")
        bu.Append("strvn>stra,strvnue>stra,stream>strm,streme>strm,strm>strm,st>st,str>st,street>st,strt>st,")
        bu.Append("streets>sts,smt>smt,sumit>smt,sumitt>smt,summit>smt,ter>ter,terr>ter,terrace>ter,throughway>trwy,")
        bu.Append("trace>trce,traces>trce,trce>trce,track>trak,tracks>trak,trak>trak,trk>trak,trks>trak,trafficway>trfy,")
        bu.Append("trfy>trfy,tr>trl,trail>trl,trails>trl,trl>trl,trls>trl,tunel>tunl,tunl>tunl,tunls>tunl,")
        bu.Append("tunnel>tunl,tunnels>tunl,tunnl>tunl,tpk>tpke,tpke>tpke,trnpk>tpke,trpk>tpke,turnpike>tpke,turnpk>tpke,")
        bu.Append("underpass>upas,un>un,union>un,unions>uns,valley>vly,vally>vly,vlly>vly,vly>vly,valleys>vlys,")
        bu.Append("vlys>vlys,vdct>via,via>via,viadct>via,viaduct>via,view>vw,vw>vw,views>vws,vws>vws,")
        bu.Append("vill>vlg,villag>vlg,village>vlg,villg>vlg,villiage>vlg,vlg>vlg,villages>vlgs,vlgs>vlgs,ville>vl,")
        bu.Append("vl>vl,vis>vis,vist>vis,vista>vis,vst>vis,vsta>vis,walk>walk,walks>walk,wall>wall,")
        bu.Append("way>way,wy>way,ways>ways,well>wl,wells>wls,wls>wls,avenida>ave,calle>cll,caminito>cmt,")
        bu.Append("camino>cam,cerrada>cer,circulo>cir,entrada>ent,paseo>pso,placita>pla,rancho>rch,vereda>ver,vista>vis,")
        abbr_table = bu.ToString()
    End Sub

    ''' <summary>
    ''' Builds only the table; every part stays "" until abbr is called.
    ''' </summary>
    Public Sub New()
        InitAbbrTable()
    End Sub

    ''' <summary>
    ''' Parses Street at once, and the results are read through the properties; the returned tilde
    ''' string is discarded.
    ''' </summary>
    Public Sub New(ByVal Street As String)
        InitAbbrTable()
        abbr(Street)
    End Sub
End Class
